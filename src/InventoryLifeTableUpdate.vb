''' <summary>
''' Creates I_InventarioVidaUtil, which pairs an inventory item with a FLOAT useful life, next to
''' the per-account I_ContaVidaUtil.
''' </summary>
Friend Class InventoryLifeTableUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.026"
    End Function
    ''' <summary>
    ''' Returns a fixed constant, not the time at which the step runs.
    ''' </summary>
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 11, 5, 14, 30, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    ''' <summary>
    ''' Carries the Version number with an 'Atualizacao' prefix, so the two strings have to be
    ''' changed together.
    ''' </summary>
    Private LogVersao As String = "Atualizacao 2015.026"

    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        ' Keys are column names and values are their SQL types. Add throws ArgumentException on a
        ' repeated key, so a duplicate column name fails before CriaTabela is reached.
        colunas = New Dictionary(Of String, String)

        colunas.Add("FkInventario", "INT")
        colunas.Add("VidaUtil", "FLOAT")
        CriaTabela("I_InventarioVidaUtil", colunas, "")

    End Sub

End Class
