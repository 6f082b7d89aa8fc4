''' <summary>
''' Migration for the CIBE database that creates the I_Log table from a name-to-type dictionary,
''' with three TEXT columns and an integer IdTabela. Run passes control to the base class's
''' MotherRun.
''' </summary>
Class Migration2014005
    Inherits CIBEHelper
    Implements IUpdateBD

#Region "Implementacao IUpdate"
    ''' <summary>
    ''' Indica em que Bd correrá o Update
    ''' </summary>
    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.CIBE
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2014.005"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2014, 11, 18, 19, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim d As New Dictionary(Of String, String)
        ' Each key is a column name and each value is its SQL type text, handed as given to
        ' CriaTabela.
        d.Add("Descricao", "TEXT")
        d.Add("ValorInicial", "TEXT")
        d.Add("Alteracoes", "TEXT")
        d.Add("IdTabela", "INT")
        CIBEHelper.CriaTabela("I_Log", d, "")

    End Sub

End Class
