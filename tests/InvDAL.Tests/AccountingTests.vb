Imports InvDAL.DAL
Imports InovarMais.Core
Imports InovarMais.Core.Shared

''' <summary>
''' AmortizacaoService (J30), ContabilidadeService (J31) and ClassificacoesService (J32), then the
''' rules they rest on. The accounting tables (D_ContasPOC, D_ClassificacaoEconomica) sit in the
''' same stand-in file as the inventory, so rows go in with plain SQL.
''' </summary>
Public Class AccountingTests
    Inherits FreshDatabase

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own services
    ''' on a database file the base constructor has just deleted.
    ''' </summary>
    Private ReadOnly Inv As New InventarioService()
    Private ReadOnly Amort As New AmortizacaoService()
    ''' <summary>
    ''' Only file names are ever compared, so these three bytes serve as the content of every
    ''' document.
    ''' </summary>
    Private Shared ReadOnly Pdf As Byte() = {1, 2, 3}

    ''' <summary>
    ''' Conta(1, 2019, "62", True) inserts description "Conta 62", classifications "C62" and "AA62",
    ''' life 8, type "D", BLC_DR1 "Q1", BLC_DR2 "Q2" and SinalNegativo 1, which J31 reads back.
    ''' </summary>
    Private Shared Sub Conta(ByVal escola As Integer, ByVal ano As Integer, ByVal codigo As String, ByVal ativa As Boolean,
                             Optional ByVal deleted As Boolean = False, Optional ByVal tabela As String = "D_ContasPOC")
        ' The legacy table has no year column.
        Dim comAno = tabela = "D_ContasPOC"
        ' The flags go in as 1 or 0, and AnoCivil is written only for D_ContasPOC. With the legacy
        ' table the ano argument is ignored, so the 2016 test passes 0.
        SQL.X(BdItem.Inovar, "INSERT INTO " & tabela & " (FK_Escola, Deleted, CodigoConta, Descricao, Ativa, Classificacao, ClassificacaoAA, " &
              "VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo" & If(comAno, ", AnoCivil", "") & ") VALUES (" &
              escola & ", " & If(deleted, 1, 0) & ", '" & codigo & "', 'Conta " & codigo & "', " & If(ativa, 1, 0) & ", 'C" & codigo & "', 'AA" & codigo & "', " &
              "8, 'D', 'Q1', 'Q2', 1" & If(comAno, ", " & ano, "") & ")")
    End Sub

    ''' <summary>
    ''' The full code is the three parts joined, e.g. "02", "01", "01" gives "020101", the form J32
    ''' expects as Value.
    ''' </summary>
    Private Shared Sub ClassificacaoEconomica(ByVal escola As Integer, ByVal ano As Integer, ByVal p1 As String, ByVal p2 As String, ByVal p3 As String, ByVal descricao As String)
        SQL.X(BdItem.Inovar, "INSERT INTO D_ClassificacaoEconomica (FK_Escola, AnoCivil, Classif_1Parte, Classif_2Parte, Classif_3Parte, Classificacao_Economica, Classif_Descricao) " &
              "VALUES (" & escola & ", " & ano & ", '" & p1 & "', '" & p2 & "', '" & p3 & "', '" & p1 & p2 & p3 & "', '" & descricao & "')")
    End Sub

    ''' <summary>
    ''' Keeps the service's order, so the assertions built on it check ordering as well as
    ''' membership.
    ''' </summary>
    Private Shared Function Codigos(ByVal contas As IEnumerable(Of ContabilidadeDAL.DALDTOs.DTOContas)) As String()
        Return contas.Select(Function(c) c._CodigoConta).ToArray()
    End Function

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub J30_AmortizacaoService_RowsCodesAndDocumentsOfItem()
        ' The 20 and 5 come back below as the amortization row's rate and useful life.
        Dim cls = GravaClassificacao("43101001", "Computador", 20, 5)
        Dim codAb As New I_CodAbate() With {.Codigo = "AB1", .Designacao = "Venda"}
        codAb.Save()
        Dim codAlt As New I_CodAlteracao() With {.Codigo = "A1", .Designacao = "Reparação"}
        codAlt.Save()
        Dim pk = GravaItem(1, "Portátil", New Date(2021, 3, 15), 800, cls.Pk_ClassificacaoInventario).Pk_Inventario
        ' Stored before CarregaAbateDoInventario runs so that it has a write-off to find; its 90
        ' is read back as Receita.
        Inv.GravaInventarioAbate(0, pk, codAb.Pk_CodAbate, New Date(2024, 1, 20), 90, "R-08", 0, "tester")
        ' The first alteration is stamped 09:30 and the second at midnight, which decides what the
        ' lookup by date can match.
        Inv.GravaInventarioAlteracao(0, pk, codAlt.Pk_CodAlteracao, New Date(2022, 6, 10, 9, 30, 0), 200, 5, 20, New List(Of DTODocumento) From {New DTODocumento(Pdf, "fatura2022.pdf")})
        Inv.GravaInventarioAlteracao(0, pk, codAlt.Pk_CodAlteracao, New Date(2023, 2, 1), 100, 5, 20, New List(Of DTODocumento) From {New DTODocumento(Pdf, "fatura2023.pdf")})
        ' The write-off, the acquisition and the first alteration all have key 1: only the kind tag
        ' keeps their documents apart.
        Dim abate = Amort.CarregaAbateDoInventario(pk)
        Inv.GravaDocumento(abate.Pk_InventarioAbate, Pdf, "abate.pdf", "Abate", "tester")
        Inv.GravaDocumento(Inv.CarregaInventarioAquisicao(pk).Pk_InventarioAquisicao, Pdf, "aquisicao.pdf", "Aquisicao", "tester")

        ' The amortization row carries the date the item was stored with, not any alteration date.
        Dim am = Amort.CarregaAmortizacaoDoInventario(pk)
        Assert.Equal({pk, 5}, {am.Fk_Iventario, am.VidaUtil})
        Assert.Equal(20.0, am.Taxa)
        Assert.Equal(New Date(2021, 3, 15), am.Data)
        Assert.Equal(90.0, abate.Receita)
        Assert.Equal("AB1", Amort.CarregaCodAbate(codAb.Pk_CodAbate).Codigo)
        Assert.Equal("A1", Amort.CarregaCodAlteracao(codAlt.Pk_CodAlteracao).Codigo)

        ' By year only the 2022 file is returned. By date, the 2023 file matches because it was
        ' stored at midnight, the same instant that is asked for.
        Assert.Equal({"fatura2022.pdf"}, Amort.CarregaDocumentosDoInventarioDoAno(pk, 2022).Select(Function(d) d.NomeDocumento))
        Assert.Equal({"fatura2023.pdf"}, Amort.CarregaDocumentoDoInventarioDaData(pk, New Date(2023, 2, 1)).Select(Function(d) d.NomeDocumento))
        ' Neither lookup returns an alteration's file, although the first alteration shares key 1
        ' with both.
        Assert.Equal("abate.pdf", Amort.CarregaDocumentoDoInventarioDoAbate(pk).NomeDocumento)
        Assert.Equal("aquisicao.pdf", Amort.CarregaDocumentoAquisicao(pk).NomeDocumento)
    End Sub

    <Fact>
    Public Sub J31_ContabilidadeService_ActiveAccountsOfSchoolAndYear()
        ' Only 61 and 62 are school 1, year 2019 and not deleted; 62 goes in first so the expected
        ' order shows sorting by code.
        Conta(1, 2019, "62", True)
        Conta(1, 2019, "61", False)
        Conta(1, 2019, "63", True, deleted:=True)
        Conta(2, 2019, "64", True)
        Conta(1, 2018, "65", True)
        Dim svc As New ContabilidadeService()

        ' Without the active filter the inactive 61 is kept. The deleted 63, school 2's 64 and
        ' 2018's 65 are not.
        Assert.Equal({"61", "62"}, Codigos(svc.GetContas(1, False, 2019)))
        ' With the filter only 62 is left. Its _QDR1 and _QDR2 come from the BLC_DR1 and BLC_DR2
        ' values Conta wrote.
        Dim ativa = svc.GetContas(1, True, 2019).Single()
        Assert.Equal("62", ativa._CodigoConta)
        Assert.Equal({"Conta 62", "C62", "AA62", "D", "Q1", "Q2"}, {ativa._Descricao, ativa._Classificacao, ativa._ClassificacaoAA, ativa._TipoContaReceitaDespesa, ativa._QDR1, ativa._QDR2})
        Assert.Equal(8.0, ativa._VidaUtilInventario)
        ' SinalNegativo stored as 1 reads back as True.
        Assert.True(ativa._SinalNegativo)

        ' These two lists are checked only by their last entry and by their count.
        Assert.Equal("Classificacao Economica 9", svc.ListaClassificacaoEconomicas().Last())
        Assert.Equal(9, svc.ListaClassificacaoPatrimonial().Count)
    End Sub

    <Fact>
    Public Sub J32_ClassificacoesService_CurrentYearFlattenedAndActiveAccountsOfTheYear()
        ' Rows go in out of code order, with one row for school 2 and one for last year, both of
        ' which the result leaves out.
        ClassificacaoEconomica(1, Now.Year, "02", "01", "01", "Aquisição de bens")
        ClassificacaoEconomica(1, Now.Year, "01", "02", "01", "Abonos")
        ClassificacaoEconomica(1, Now.Year, "01", "01", "01", "Remunerações")
        ClassificacaoEconomica(2, Now.Year, "03", "01", "01", "Outra escola")
        ClassificacaoEconomica(1, Now.Year - 1, "04", "01", "01", "Ano anterior")
        ' Only 31 is an active account of the current year: 32 is inactive and 33 is from 2017.
        Conta(1, Now.Year, "31", True)
        Conta(1, Now.Year, "32", False)
        Conta(1, 2017, "33", True)
        Dim svc As New ClassificacoesService()

        Dim lista = svc.LoadClassificacoes()
        ' Sorted by full code, 010101 then 010201 then 020101, whatever the insertion order.
        Assert.Equal({"010101", "010201", "020101"}, lista.Select(Function(c) c.Value))
        ' Each entry also keeps its three parts separately, besides the joined Value and the
        ' description.
        Assert.Equal({"01", "02", "01", "Abonos"}, {lista(1).Val1, lista(1).Val2, lista(1).Val3, lista(1).Descricao})
        ' Patrimonial classifications are the active accounts of the current year, so only 31 is
        ' returned.
        Assert.Equal({"31"}, Codigos(svc.LoadClassificacoesPatrimoniais()))
    End Sub

    ' ---------------------------------------------------------------- rules

    <Fact>
    Public Sub AmortizacaoService_DocumentByDate_NeedsTheTimeOfDay()
        Dim pk = GravaItem(1, "Portátil", New Date(2021, 3, 15), 800).Pk_Inventario
        Inv.GravaInventarioAlteracao(0, pk, 1, New Date(2022, 6, 10, 9, 30, 0), 200, 5, 20, New List(Of DTODocumento) From {New DTODocumento(Pdf, "fatura.pdf")})

        ' The lookup compares date and time together: 09:30 finds the document, while midnight of
        ' the same day finds none.
        Assert.Single(Amort.CarregaDocumentoDoInventarioDaData(pk, New Date(2022, 6, 10, 9, 30, 0)))
        Assert.Empty(Amort.CarregaDocumentoDoInventarioDaData(pk, New Date(2022, 6, 10)))
    End Sub

    <Fact>
    Public Sub GetContas_YearChoosesTableAndFieldsRead()
        ' Conta writes type "D" and sign 1 on every row. The empty type and False sign below
        ' therefore come from what the service reads for 2017, not from the stored values.
        Conta(1, 2017, "71", True)
        Dim svc As New ContabilidadeService()

        ' 2017 reads the useful life but not yet the 2018 fields.
        Dim c2017 = svc.GetContas(1, True, 2017).Single()
        Assert.Equal(8.0, c2017._VidaUtilInventario)
        Assert.Equal("", c2017._TipoContaReceitaDespesa)
        Assert.False(c2017._SinalNegativo)

        ' Up to 2016 the legacy table, without year or useful life.
        Conta(1, 0, "11", True, tabela:="D_ContasPOC_Antiga_V4")
        Dim c2016 = svc.GetContas(1, True, 2016).Single()
        Assert.Equal("11", c2016._CodigoConta)
        ' Conta stored life 8 here too, so the 0.0 is what the service gives when it does not read
        ' that column.
        Assert.Equal(0.0, c2016._VidaUtilInventario)
    End Sub

    <Fact>
    Public Sub LoadClassificacoes_CurrentYearEmpty_FallsBackToPreviousYear()
        ' The row from two years back shows that the fallback goes back only one year.
        ClassificacaoEconomica(1, Now.Year - 1, "01", "01", "01", "Ano anterior")
        ClassificacaoEconomica(1, Now.Year - 2, "02", "01", "01", "Há dois anos")

        Assert.Equal({"Ano anterior"}, New ClassificacoesService().LoadClassificacoes().Select(Function(c) c.Descricao))
    End Sub

End Class
