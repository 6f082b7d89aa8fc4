''' <summary>
''' Creates I_ConfigEtiquetas, a table of label-layout settings: a height, a column count, four
''' margins, the page width, vertical spacing, and three BIT flags. ChildRun builds the column map
''' and hands it to CriaTabela with an empty final argument.
''' </summary>
Friend Class LabelPrinterConfigUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.021"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 4, 19, 10, 45, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        colunas = New Dictionary(Of String, String)
        colunas.Add("Altura", "FLOAT")
        colunas.Add("Colunas", "INT")
        colunas.Add("MarginLeft", "FLOAT")
        colunas.Add("MarginRight", "FLOAT")
        colunas.Add("MarginTop", "FLOAT")
        colunas.Add("MarginBottom", "FLOAT")
        colunas.Add("ComLegenda", "BIT")
        colunas.Add("LargPagina", "FLOAT")
        colunas.Add("EspacamentoVertical", "FLOAT")
        colunas.Add("Esticar", "BIT")
        colunas.Add("RollPaper", "BIT")

        CriaTabela("I_ConfigEtiquetas", colunas, "")
    End Sub


End Class
