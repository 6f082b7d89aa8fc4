''' <summary>
''' Migration for the CIBE database that resizes eight text columns across I_Inventario, I_Piso,
''' I_Sala, I_Entidade, I_Edificio and I_Fornecedor. Most go to VARCHAR(500), while Designacao and
''' Observacao go to VARCHAR(1000). Run passes control to the base class's MotherRun.
''' </summary>
Class Migration2015001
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
        Return "2015.001"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 3, 20, 10, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Follows 2014.006, which had set this column to VARCHAR(500).
        MyBase.AlterarTamanhoCampoNaTabela("I_Inventario", "Designacao", "VARCHAR(1000)")
        ' Nome was added as VARCHAR_255 in migration 2014.001.
        MyBase.AlterarTamanhoCampoNaTabela("I_Inventario", "Nome", "VARCHAR(500)")
        MyBase.AlterarTamanhoCampoNaTabela("I_Inventario", "Observacao", "VARCHAR(1000)")
        MyBase.AlterarTamanhoCampoNaTabela("I_Piso", "Descricao", "VARCHAR(500)")
        MyBase.AlterarTamanhoCampoNaTabela("I_Sala", "Descricao", "VARCHAR(500)")
        ' I_Entidade is created in migration 2014.003, so this step relies on that migration
        ' having run first.
        MyBase.AlterarTamanhoCampoNaTabela("I_Entidade", "NomeEntidade", "VARCHAR(500)")
        MyBase.AlterarTamanhoCampoNaTabela("I_Edificio", "Descricao", "VARCHAR(500)")
        MyBase.AlterarTamanhoCampoNaTabela("I_Fornecedor", "Nome", "VARCHAR(500)")
    End Sub

End Class
