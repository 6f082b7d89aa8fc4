Imports InovarMais.Core.Extensions

' The BDs updater runs the update scripts (migrations) that are
' created in each module.
Public Class BDsUpdater
    Private _Erro As String
    Private _pkEscola As Int32
    Private _myBds As InovarMais.Core.Shared.BdItem()

    Public ReadOnly Property Erro As String
        Get
            Return _Erro
        End Get
    End Property


    Public Sub New(pkEscola As Int32, bds() As InovarMais.Core.Shared.BdItem)
        _myBds = bds
        _pkEscola = pkEscola
    End Sub

    ''' <summary>
    ''' Executes all update scripts to the specified BDs.
    ''' </summary>
    Public Function Run() As Boolean
        ' Cleared on every call, so after a failed run it holds only the errors from that run.
        _Erro = ""

        ' The old file-based updates must all succeed before any versioned script runs.
        If Not RunOldUpdates() Then
            Return False
        End If


        ' Script classes are found only in the assembly that defines IUpdateBD. Each must be a
        ' concrete class with a parameterless constructor so Activator.CreateInstance can build
        ' it.
        Dim interfaceType = GetType(IUpdateBD)

        ' Gets all classes implementing the update script.
        Dim types = System.Reflection.Assembly.GetAssembly(interfaceType).GetTypes() _
            .Where(Function(x) interfaceType.IsAssignableFrom(x) AndAlso Not x.IsInterface)

        Dim UpdateBds As New List(Of IUpdateBD)
        For Each Type In types
            Dim Bd As IUpdateBD = Activator.CreateInstance(Type)
            ' Scripts that target a database not passed to the constructor are skipped.
            If _myBds.Contains(Bd.Database) Then
                UpdateBds.Add(Bd)
            End If
        Next


        ' Runs every update script ordered by the version each of them represents.
        For Each bd In UpdateBds.OrderBy(Function(x) x.CreatedOn)
            ' The first failing script stops the run, and later scripts do not run. Erro names the
            ' database and the script's CreatedOn.
            Try
                bd.Run(_pkEscola)
            Catch ex As Exception
                _Erro = bd.Database.GetDescription() & " - " & bd.CreatedOn.To_ddmmyyyyhhmmss & " - " & ex.Message

                Return False
            End Try
        Next


        ' Reached only after every script has succeeded.
        Dim uBDs As New DAL.AnonimizadorBDs(_myBds)
        uBDs.UpdateScripts()


        Return True
    End Function

    ' In the old system, there were a lot of "updates files". Instead, 
    ' each module has a number of files (versioned). We need to run every file,
    ' for every module.
    Private Function RunOldUpdates() As Boolean
        Dim Erro As New List(Of String)
        Dim Datas As New List(Of Date)
        Dim ActualizacoesService As DAL.ActualizacoesService = Nothing

        If _myBds.Contains(InovarMais.Core.Shared.BdItem.AZ) Then
            ActualizacoesService = New DAL.ActualizacoesService()
            Datas.AddRange(ActualizacoesService.Datas)

            ' More than 12 dates in the old files is treated as new versions having been added
            ' there, and Run fails with that message.
            If Datas.Count > 12 Then
                Aux_VersaoAdicionadaNumFicheiroAntigo(InovarMais.Core.Shared.BdItem.AZ)
                Return False
            End If
        End If


        ' Dates are deduplicated and applied oldest first. Errors from every date are collected
        ' instead of stopping at the first.
        For Each Data As Date In Datas.Distinct().OrderBy(Function(x) x)
            If _myBds.Contains(InovarMais.Core.Shared.BdItem.AZ) Then
                Erro.AddRange(ActualizacoesService.FazActualizacoes(_pkEscola, Data))
            End If
        Next

        If Erro.Count = 0 Then
            Return True
        End If

        ' Example: errors "a" and "b" give " » a", a blank line, then " » b".
        _Erro = " » " & String.Join(vbNewLine & vbNewLine & " » ", Erro)

        Return False
    End Function

    Private Sub Aux_VersaoAdicionadaNumFicheiroAntigo(bd As InovarMais.Core.Shared.BdItem)
        _Erro = "Foram criadas versões nos ficheiros antigos: '" & bd.GetDescription() & "'"
    End Sub
End Class
