''' <summary>
''' Adds ContaSNC to I_Inventario and creates I_TarefasCorrArranque, which has a single Tarefa
''' column.
''' </summary>
Friend Class SncAccountColumnUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.019"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 11, 20, 16, 36, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        ' Nothing is passed as the default here, while EntityAbbreviationUpdate passes '' for its
        ' column.
        CriaCampo("ContaSNC", "I_Inventario", "VARCHAR(255)", Nothing)

        ' Keys are column names and values are SQL types. A repeated key would make Add throw
        ' before CriaTabela runs.
        colunas = New Dictionary(Of String, String)
        colunas.Add("Tarefa", "VARCHAR(255)")

        ' The new column and the new table do not depend on each other, so these two calls could
        ' run in either order.
        CriaTabela("I_TarefasCorrArranque", colunas, "")
    End Sub


End Class
