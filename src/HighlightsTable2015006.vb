''' <summary>
''' Adds the I_Destaques table through the shared CIBEHelper.CriaTabela, with date, title, content
''' and a display flag. Run hands off to the inherited MotherRun.
''' </summary>
Friend Class HighlightsTable2015006
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return 8
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.006"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 6, 29, 14, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Overrides Sub ChildRun(pkEscola As Integer)
        ' Each key is a column name and each value is the SQL type text passed to CriaTabela.
        Dim columns = New Dictionary(Of String, String)
        columns.Add("Data", "DATETIME")
        columns.Add("Titulo", "VARCHAR(255)")
        columns.Add("Conteudo", "TEXT")
        columns.Add("Mostrar", "BIT")
        CIBEHelper.CriaTabela("I_Destaques", columns, "")
    End Sub
End Class
