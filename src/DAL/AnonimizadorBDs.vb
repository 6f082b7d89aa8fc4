' Runs a stored anonymization procedure against one or more databases, and installs that procedure
' from SQL scripts embedded in the assembly. Run and UpdateScripts both clear Erro and loop over
' the databases given to the constructor. Each loop reports any database with a blank connection
' string and keeps going after a failure, so Erro gathers one line per problem. Run executes the
' procedure only if it exists and, unless forced, only while the marker table is absent; a
' successful execution then writes a marker row. UpdateScripts must have installed the procedure
' on a database before Run can succeed there.
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Data
Imports InovarMais.Core.Shared

Namespace DAL
Public Class AnonimizadorBDs

    ''' <summary>
    ''' Marker table whose presence means anonymization has already run on that database; CriaTabela
    ''' creates it and JaCorreu looks for it.
    ''' </summary>
    Private Const __TABLE_NAME__ As String = "_BDAnonimizada"
    ''' <summary>
    ''' Substituted for {0} in each per-database script, so the created procedure gets the name that
    ''' the EXEC and OBJECT_ID calls use.
    ''' </summary>
    Private Const __SP_NAME__ As String = "dbo.sp_RGPD_Anonimizador_irreversivel"

    ''' <summary>
    ''' Never Nothing after construction: a null sequence becomes an empty list, and both loops then
    ''' do nothing and return True.
    ''' </summary>
    Private _myBds As List(Of BdItem)

    Private _Erro As String
    Public ReadOnly Property Erro As String
        Get
            Return _Erro
        End Get
    End Property

    Sub New(bd As BdItem)
        Me.New(New BdItem() {bd})
    End Sub

    Sub New(bds As IEnumerable(Of BdItem))
        If bds IsNot Nothing Then
            _myBds = bds.ToList
        Else
            _myBds = New List(Of BdItem)
        End If
    End Sub

    Public Function Run(Optional forcar As Boolean = False) As Boolean
        Run = True
        _Erro = ""
        For Each bd In _myBds
            If Not TemAcesso(bd) Then
                Run = False
                _Erro &= DaErroFormatado(bd, "ConnectionString não inicializada")
            Else
                Try
                    If forcar OrElse Not JaCorreu(bd) Then
                        ' Anonimiza sits on the left of a non-short-circuit And, so it runs for
                        ' every database even after an earlier failure. With three databases where
                        ' the second fails, the third is still processed and the result is False.
                        ' A skipped database leaves the result unchanged.
                        Run = Anonimiza(bd) And Run
                    End If
                Catch ex As Exception
                    Run = False
                    _Erro &= DaErroFormatado(bd, ex.ToString)
                End Try
            End If
        Next
    End Function

    Private Function Anonimiza(bd As BdItem) As Boolean
        Try
            If Not TemFuncaoAnonimizacao(bd) Then
                _Erro &= DaErroFormatado(bd, "Não têm um script de anonimização")
                Return False
            End If
            SQL.X(bd, String.Format("EXEC dbo.sp_RGPD_Anonimizador_irreversivel", __SP_NAME__))
            ' The marker row is written only after the procedure returns without error, so a
            ' failed run is tried again by the next unforced Run.
            CriaTabela(bd)

        Catch ex As Exception
            _Erro &= DaErroFormatado(bd, ex.ToString)
            Return False
        End Try
        Return True
    End Function

    Public Shared Function UpdateScript(update As IUpdateBD) As Tuple(Of Boolean, String)
        Return UpdateScript(update.Database)
    End Function

    Public Shared Function UpdateScript(bd As BdItem) As Tuple(Of Boolean, String)
        Dim an As New AnonimizadorBDs(bd)
        ' The tuple carries the success flag and the error text gathered by this single-database
        ' instance.
        Dim _ret = an.UpdateScripts
        Return Tuple.Create(_ret, an.Erro)
    End Function

    Public Function UpdateScripts() As Boolean
        UpdateScripts = True
        _Erro = ""
        For Each bd In _myBds
            If Not TemAcesso(bd) Then
                UpdateScripts = False
                _Erro &= DaErroFormatado(bd, "ConnectionString não inicializada")
            Else
                UpdateScripts = CriaActualizaSPs(bd) And UpdateScripts
            End If
        Next
    End Function

    Private Function CriaActualizaSPs(bd As BdItem) As Boolean
        CriaActualizaSPs = True
        Try
            ' The helper-function script is installed before the per-database script. A missing
            ' resource reads as empty, which CriaFuncoesSQL reports as failure.
            Dim script_funcoes = EmbededResourceLoader.LoadEmbeddedText("anon_funcoes.sql", System.Text.Encoding.ASCII)
            CriaActualizaSPs = CriaFuncoesSQL(bd, script_funcoes)
            If Not CriaActualizaSPs Then
                _Erro &= DaErroFormatado(bd, "Não foi possível criar as funções de auxílio à anonimização")
                Return CriaActualizaSPs
            End If

            Dim _cmd As String
            ' The resource name comes from the enum member name in lower case, so BdItem.CIBE
            ' gives anon_cibe.sql.
            Dim ficheiro_anonimizador = "anon_" & [Enum].GetName(GetType(BdItem), bd).ToLower & ".sql"
            _cmd = EmbededResourceLoader.LoadEmbeddedText(ficheiro_anonimizador, System.Text.Encoding.ASCII)
            If String.IsNullOrWhiteSpace(_cmd) Then
                _Erro &= DaErroFormatado(bd, "Não têm um script de anonimização")
                Return False
            End If
            ' String.Format puts the procedure name into each {0}; any other literal braces in the
            ' script must be doubled or Format throws.
            CriaActualizaSPs = CriaFuncoesSQL(bd, String.Format(_cmd, __SP_NAME__))

        Catch ex As Exception
            _Erro &= DaErroFormatado(bd, ex.ToString)
            Return False
        End Try
    End Function

    Private Function TemAcesso(bd As BdItem) As Boolean
        Return Not String.IsNullOrWhiteSpace(SQL.GetConnectionString(bd))
    End Function

    Private Function JaCorreu(bd As BdItem) As Boolean
        Dim T As DataTable
        Dim cmd As String
        ' Checks only that the table exists as a base table, not whether it holds rows.
        cmd = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = '" & __TABLE_NAME__ & "')"
        T = SQL.Q(bd, cmd)
        Return T.Rows.Count > 0
    End Function

    Public Shared Function TemFuncaoAnonimizacao(bd As BdItem) As Boolean
        Dim T As DataTable
        Dim cmd As String
        cmd = "SELECT OBJECT_ID('dbo.sp_RGPD_Anonimizador_irreversivel', 'P') AS ID"
        T = SQL.Q(bd, cmd)
        ' Passes only when a row comes back and its first cell reads as a positive object id.
        Return T.Rows.Count > 0 AndAlso T.FirstCell(Of Integer)(0) > 0
    End Function

    Private Function CriaTabela(bd As BdItem) As Boolean
        If Not TemAcesso(bd) Then
            Return False
        End If
        Dim _cmd As String
        If Not JaCorreu(bd) Then
            Dim pk As String = "PK" & __TABLE_NAME__
            ' The key column comes out as PK_BDAnonimizada.
            _cmd = "CREATE TABLE [dbo].[" & __TABLE_NAME__ & "] (" & pk & " " & "INT IDENTITY PRIMARY KEY, CreatedOn DATETIME NULL);"
            SQL.X(bd, _cmd)
        End If
        ' A row is inserted on every call, so each forced rerun adds another timestamp.
        _cmd = "INSERT INTO [" & __TABLE_NAME__ & "](CreatedOn) " &
                            "VALUES(GETDATE());"
        SQL.X(bd, _cmd)

        Return True
    End Function

    Private Function CriaFuncoesSQL(bd As BdItem, codigoFuncao As String) As Boolean
        If String.IsNullOrWhiteSpace(codigoFuncao) Then
            Return False
        End If

        'Garantir que o código da "funcao/SP" pode ter
        'apenas o statement inicial (e não o "CREATE FUNCION ...").

        For Each cmd As String In codigoFuncao.Split(New String() {Environment.NewLine & "GO" & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            ' The script is cut at GO lines, and a GO needs an Environment.NewLine on both sides
            ' to count. Each piece runs inside EXEC with its single quotes doubled, so a'b becomes
            ' EXEC('a''b'). Every piece is therefore its own batch and may start with CREATE
            ' FUNCTION or CREATE PROCEDURE.
            SQL.X(bd, "EXEC('" & cmd.Replace("'", "''") & "')")
        Next

        ' Reached once every batch has run; a failing batch throws to the caller rather than
        ' returning False.
        Return True
    End Function

    Private Function DaErroFormatado(bd As BdItem, erro As String) As String
        ' Produces one line such as description - message ending in a newline, so repeated errors
        ' stack up in Erro.
        Return String.Join(" - ", {bd.GetDescription, erro}) & Environment.NewLine
    End Function
End Class

Friend Class EmbededResourceLoader
    Shared Friend Function LoadEmbeddedText(resourceName As String) As String
        Return LoadEmbeddedText(resourceName, System.Text.Encoding.UTF7)
    End Function

    Shared Friend Function LoadEmbeddedText(resourceName As String, resourceEncoding As Text.Encoding) As String
        ' The requested name is prefixed, so anon_funcoes.sql is looked up as
        ' InvDAL.anon_funcoes.sql.
        Const basePathPrefix As String = "InvDAL."
        ' Resources are read from the assembly whose code called this method.
        Dim myAssembly = Reflection.Assembly.GetCallingAssembly
        Using stream = myAssembly.GetManifestResourceStream(basePathPrefix & resourceName)
            If stream Is Nothing Then
                ' A missing resource yields an empty string rather than an exception; callers
                ' treat empty as no script.
                Return ""
            End If
            Using resourceReader As New IO.StreamReader(stream, resourceEncoding)
                Return resourceReader.ReadToEnd
            End Using
        End Using
    End Function
End Class
End Namespace
