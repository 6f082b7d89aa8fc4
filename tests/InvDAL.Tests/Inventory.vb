Imports InvDAL.DAL

''' <summary>
''' What the tests store the way the application does: the lookups a SQL Server database gets from
''' its updates, and items saved through InventarioService.GravaInventario.
''' </summary>
Public Module Inventory

    ''' <summary>A classification with its amortization rate and useful life.</summary>
    Public Function GravaClassificacao(ByVal classificacao As String, ByVal designacao As String, ByVal taxa As Double, ByVal vidaUtil As Double) As I_ClassificacaoInventario
        Dim c As New I_ClassificacaoInventario()
        c.Classe = classificacao.Substring(0, 3)
        c.Tipo = classificacao.Substring(3, 2)
        c.Bem = classificacao.Substring(5)
        c.Classificacao = classificacao
        c.Designacao = designacao
        c.TaxaAmortizacao = taxa
        c.VidaUtil = vidaUtil
        c.Save()
        Return c
    End Function

    ''' <summary>A write-off code; returns its key.</summary>
    Public Function CodAbate(ByVal codigo As String, Optional ByVal designacao As String = Nothing) As Integer
        Dim c As New I_CodAbate() With {.Codigo = codigo, .Designacao = designacao}
        c.Save()
        Return c.Pk_CodAbate
    End Function

    ''' <summary>
    ''' Saves an item with the given number, designation, date and acquisition value; the other
    ''' arguments of GravaInventario stay empty unless given.
    ''' </summary>
    Public Function GravaItem(ByVal numero As Integer, ByVal designacao As String, ByVal data As Date, ByVal valor As Double,
                              Optional ByVal fkClassificacao As Integer = 0, Optional ByVal fkLocal As Integer = 0,
                              Optional ByVal fkFornecedor As Integer = 0, Optional ByVal fkCodAquisicao As Integer = 0,
                              Optional ByVal fkTipoDespesa As Integer = 0, Optional ByVal pk As Integer = 0) As I_Inventario
        Dim mensagem As String = ""
        Dim item = New InventarioService().GravaInventario(pk, numero, designacao, fkClassificacao, fkLocal, data, "", 0, "", "", "", "", "", "", 0, 0, 0, "",
                                                          fkFornecedor, 0, 0, 0, 0, "", "", 0, "", mensagem, "tester", "", "", valor, 0, "",
                                                          fkCodAquisicao, "", fkTipoDespesa, Nothing)
        If item Is Nothing Then Throw New InvalidOperationException(mensagem)
        Return item
    End Function

End Module
