Imports InvDAL.DAL

''' <summary>
''' The report maps of ImpressoesService, jobs J25 to J29, then the rules they rest on. The expected
''' numbers are worked out by hand from ImpressoesService.GeraAmortizacao and the maps.
''' </summary>
Public Class ImpressoesServiceTests
    Inherits FreshDatabase

    ''' <summary>
    ''' The service under test. Inv records the acquisitions, alterations and write-offs its maps
    ''' read.
    ''' </summary>
    Private ReadOnly Svc As New ImpressoesService()
    Private ReadOnly Inv As New InventarioService()

    ' ---------------------------------------------------------------- lookups

    Private Shared Function CodAquisicao(ByVal codigo As String, ByVal designacao As String) As Integer
        ' Returns the new key. The maps show the Codigo, e.g. "AQ1" in F002 and F003, and F001
        ' shows the Designacao.
        Dim c As New I_CodAquisicao() With {.Codigo = codigo, .Designacao = designacao}
        c.Save()
        Return c.Pk_CodAquisicao
    End Function

    ''' <summary>Alteration codes A1 to A5, keys 1 to 5: the maps read 2, 3 and 5 by key.</summary>
    Private Shared Sub CodigosAlteracao()
        For i = 1 To 5
            Dim c As New I_CodAlteracao() With {.Codigo = "A" & i, .Designacao = "Alteração " & i}
            c.Save()
            ' Keys must start at 1 on the new file, because tests pass alteration codes as literal
            ' keys: code 4 in J25 is read back as "A4".
            Assert.Equal(i, c.Pk_CodAlteracao)
        Next
    End Sub

    ''' <summary>
    ''' The gross value GeraAmortizacao starts from; nothing in the library fills it, and without it
    ''' an item has no amortization list (so F003 and F004 leave it out).
    ''' </summary>
    Private Shared Sub ValorBruto(ByVal pkInventario As Integer, ByVal valor As Double)
        ' Only loads and updates, so the item must already have its amortization row. J27 relies
        ' on it being there right after GravaItem, before any alteration.
        Dim am = New AmortizacaoService().CarregaAmortizacaoDoInventario(pkInventario)
        am.ValorBruto = valor
        am.Save()
    End Sub

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub J25_ImprimirMapaF001_AssetSheetOfStoredItem()
        ' "43101001" is split 3-2-3 into class "431", type "01" and "001", as the sheet shows
        ' below.
        Dim cls = GravaClassificacao("43101001", "Computador", 25, 4)
        Dim local As New I_Local() With {.Designacao = "Sala 1"}
        local.Save()
        Dim forn As New I_Fornecedor() With {.Nome = "Fornecedor Lda"}
        forn.Save()
        Dim act As New I_Actividade() With {.Actividade = 3}
        act.Save()
        ' Two expense types, so key 2 exists for the acquisition recorded below.
        For Each t In {"Entrada", "Compra"}
            Dim tipo As New I_TipoDespesaAquisicao() With {.Descricao = t}
            tipo.Save()
        Next
        Dim codAq = CodAquisicao("AQ1", "Compra directa")
        Dim codAb = CodAbate("AB1", "Venda")
        CodigosAlteracao()

        ' Inventory number 7 appears on the sheet as the text "7", and the location and supplier
        ' keys appear by name.
        Dim item = GravaItem(7, "Portátil", New Date(2021, 3, 15), 800, cls.Pk_ClassificacaoInventario, local.Pk_Local, forn.Pk_Fornecedor)
        item.Fk_Actividade = act.Pk_Actividades
        item.Save()
        ' Expense type 2 puts the value in the purchase column.
        Inv.GravaInventarioAquisicao(0, item.Pk_Inventario, codAq, 2, 800, 1200, 12, New Date(2021, 4, 1), New Date(2022, 3, 31), 100, 50, True)
        ' Code 4 is read by key as "A4". The June 2022 date becomes "6-2022", with the month not
        ' zero-padded.
        Inv.GravaInventarioAlteracao(0, item.Pk_Inventario, 4, New Date(2022, 6, 10), 200, 4, 25, "tester")
        ' The write-off's 90 appears as AmortizacaoAcumuladaAbate, and its "R-08" appears as the
        ' revenue classification.
        Inv.GravaInventarioAbate(0, item.Pk_Inventario, codAb, New Date(2024, 1, 20), 90, "R-08", 0, "tester")

        Dim f = Svc.ImprimirMapaF001(item.Pk_Inventario, "Escola Alfa")

        Assert.Equal("Escola Alfa", f.ProprietariaAfectataria)
        Assert.Equal("Computador", f.DesignacaoDoBem)
        Assert.Equal({"431", "01", "001"}, {f.ClasseDoBem, f.TipoDoBem, f.SBem})
        Assert.Equal(3, f.ActividadeBem)
        Assert.Equal("7", f.NInventario)
        Assert.Equal("Sala 1", f.Localizacao)
        Assert.Equal("Compra directa", f.TipoAquisicao)
        Assert.Equal("Fornecedor Lda", f.EntidadeFornecedora)
        ' Dates, and further down the alteration values, are compared through CStr, since the
        ' sheet holds them as text in the current culture's format.
        Assert.Equal(CStr(New Date(2021, 3, 15)), f.DataRequisicao)
        Assert.Equal(4, f.VidaUtilEstimada)
        Assert.Equal(25.0, f.TaxaAmortizacao)
        ' The total of 1200, the 12 rents, the end date and the True shown as "Sim" all come from
        ' the acquisition record.
        Assert.Equal(1200.0, f.ValorTotal)
        Assert.Equal(12, f.NumRendas)
        Assert.Equal(CStr(New Date(2022, 3, 31)), f.DataTermo)
        Assert.Equal("Sim", f.OpcaoCompra)
        Assert.Equal(0.0, f.AquisicaoCusto)
        Assert.Equal(800.0, f.ProducaoCusto)
        ' The last alteration: code, value, life, month-year; updated value 800 + 200.
        Assert.Equal("A4", f.AlteracaoPatrimoniaisTipo)
        Assert.Equal(CStr(200.0), f.AlteracaoPatrimoniaisValor)
        Assert.Equal("6-2022", f.AlteracaoPatrimoniaisMesAno)
        Assert.Equal(CStr(1000.0), f.AlteracaoPatrimonoaosValorActual)
        ' Annual amortization: the alteration's rate times the acquisition value, 25% of 800.
        Assert.Equal(200.0, f.AmortizacaoAnual)
        Assert.Equal("Venda", f.TipoAbate)
        Assert.Equal(90.0, f.AmortizacaoAcumuladaAbate)
        Assert.Equal("R-08", f.ClassificacaoReceitaAbate)
        Assert.Equal(CStr(New Date(2024, 1, 20)), f.DataLancamentoAbate)
    End Sub

    <Fact>
    Public Sub J26_ImprimirMapaF002_AcquisitionsOfTheYearAndWriteOffs()
        Dim cls = GravaClassificacao("43101001", "Computador", 25, 4)
        Dim codAq = CodAquisicao("AQ1", "Compra directa")
        Dim codAb = CodAbate("AB1", "Venda")
        Dim act As New I_Actividade() With {.Actividade = 3}
        act.Save()
        ' Acquired in the map year with activity 3, so it is the only acquisition row, and that
        ' row starts with "3".
        Dim novo = GravaItem(1, "Portátil", New Date(2021, 3, 15), 800, cls.Pk_ClassificacaoInventario, fkCodAquisicao:=codAq)
        novo.Fk_Actividade = act.Pk_Actividades
        novo.Save()
        ' Dated 2020, so it is no acquisition of 2021, but it is written off in 2021 with revenue
        ' 150.
        Dim antigo = GravaItem(2, "Monitor", New Date(2020, 5, 10), 500, cls.Pk_ClassificacaoInventario, fkCodAquisicao:=codAq)
        Inv.GravaInventarioAbate(0, antigo.Pk_Inventario, codAb, New Date(2021, 7, 1), 150, "R-07", 0, "tester")

        Dim acrescimo = Svc.ImprimirMapaF002_Acrescimo(2021)
        Assert.Equal(1, acrescimo.Rows.Count)
        ' Activity and year come as text ("3", "2021"); empty strings and zeros fill the remaining
        ' columns.
        Assert.Equal(New Object() {"3", "431", "01", "001", 1, "Computador", "AQ1", "2021", 800.0, "", "", 0.0, 4, 800.0, "", "", "", 0.0},
                     acrescimo.Rows(0).ItemArray)

        ' Every item up to the year; the one written off in the year carries its revenue.
        Dim abate = Svc.ImprimirMapaF002_Abate(2021).Rows.Cast(Of DataRow)().ToDictionary(Function(r) CInt(r("NumeroInventario")))
        Assert.Equal({1, 2}, abate.Keys.OrderBy(Function(k) k))
        Assert.Equal(New Object() {"AB1", "2021", "R-07", 150.0}, {abate(2)("TipoAbate"), abate(2)("AnoAbate"), abate(2)("Receita_RubricaOrcamental"), abate(2)("Receita_Valor")})
        Assert.Equal(500.0, abate(2)("ValorPatrimonialActualizado"))
        ' Here the acquisition year is an integer, unlike the text year in the acquisition map.
        Assert.Equal(2020, abate(2)("AnoAquisicao"))
        ' The item that was never written off has empty text and 0.0 in every write-off column.
        Assert.Equal(New Object() {"", "", "", 0.0}, {abate(1)("TipoAbate"), abate(1)("AnoAbate"), abate(1)("Receita_RubricaOrcamental"), abate(1)("Receita_Valor")})
    End Sub

    <Fact>
    Public Sub J27_ImprimirMapaF003_IncreasesAndDecreasesWithAmortization()
        Dim cls = GravaClassificacao("43101001", "Computador", 20, 5)
        Dim codAq = CodAquisicao("AQ1", "Compra directa")
        CodigosAlteracao()
        ' Same date, value and classification, so the two rows differ only through their
        ' alteration.
        Dim mais = GravaItem(1, "Portátil", New Date(2020, 3, 15), 1000, cls.Pk_ClassificacaoInventario, fkCodAquisicao:=codAq)
        Dim menos = GravaItem(2, "Monitor", New Date(2020, 3, 15), 1000, cls.Pk_ClassificacaoInventario, fkCodAquisicao:=codAq)
        ValorBruto(mais.Pk_Inventario, 1000)
        ValorBruto(menos.Pk_Inventario, 1000)
        ' Code 1 adds 500 in June 2022, keeping life 5 and rate 20.
        Inv.GravaAlteracaoDoInventario(0, mais.Pk_Inventario, 1, New Date(2022, 6, 1), 500, 5, 20)
        ' Code 3 is the decrease.
        Inv.GravaAlteracaoDoInventario(0, menos.Pk_Inventario, 3, New Date(2022, 6, 1), -300, 5, 20)

        ' Increase: 200 a year in 2020 and 2021, then 20% of 600 + 500 = 1100, i.e. 220, from 2022.
        Dim acrescimo = Svc.ImprimirMapaF003_DeAcrescimo(2023)
        Assert.Equal(1, acrescimo.Rows.Count)
        ' The first column is empty because no activity is set, and "3-2020" is the acquisition
        ' month-year. Then 1500 = 1000 + 500, 620 = 200 + 200 + 220, 840 = 620 + 220 and 660 =
        ' 1500 - 840.
        Assert.Equal(New Object() {"", "431", "01", "001", 1, "Computador", "3-2020", "AQ1", 1000.0, "A1", 500.0, 1500.0, 5.0, 620.0, 20.0, 220.0, 840.0, 660.0},
                     acrescimo.Rows(0).ItemArray)

        ' Decrease: 200, 200, then 20% of 600 - 300 = 300, i.e. 60, from 2022.
        Dim diminuicao = Svc.ImprimirMapaF003_DeDiminuicao(2023)
        Assert.Equal(1, diminuicao.Rows.Count)
        ' Likewise 700 = 1000 - 300, 460 = 200 + 200 + 60, 520 = 460 + 60 and 180 = 700 - 520.
        Assert.Equal(New Object() {"", "431", "01", "001", 2, "Computador", "3-2020", "AQ1", 1000.0, "A3", -300.0, 700.0, 5.0, 460.0, 20.0, 60.0, 520.0, 180.0},
                     diminuicao.Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub J28_ImprimirMapaF004_SummaryOfItemWithAlterationsAndLaterWriteOff()
        Dim cls = GravaClassificacao("43101001", "Computador", 25, 4)
        Dim codAb = CodAbate("AB1", "Venda")
        CodigosAlteracao()
        ' Acquired in 2018, two years before the map, with its gross value set to its own 1000.
        Dim item = GravaItem(1, "Portátil", New Date(2018, 5, 10), 1000, cls.Pk_ClassificacaoInventario)
        ValorBruto(item.Pk_Inventario, 1000)
        ' Codes 5 (acquisitions), 2 (revaluation) and 3 (decrease), all in 2019.
        Inv.GravaInventarioAlteracao(0, item.Pk_Inventario, 5, New Date(2019, 2, 1), 300, 4, 25, "tester")
        Inv.GravaInventarioAlteracao(0, item.Pk_Inventario, 2, New Date(2019, 3, 1), 200, 4, 25, "tester")
        Inv.GravaInventarioAlteracao(0, item.Pk_Inventario, 3, New Date(2019, 4, 1), -100, 4, 25, "tester")
        ' Dated 2023, after the map year, yet its 40 still enters the 2020 row below.
        Inv.GravaInventarioAbate(0, item.Pk_Inventario, codAb, New Date(2023, 1, 10), 40, "R-01", 0, "tester")

        ' Amortization: 250 in 2018 leaves 750; with the 2019 alterations the base is 750 + 400 = 1150,
        ' and 25% of it is 287.5 a year. The years before 2020 sum to 537.5. Bruto 1000 + 400 = 1400;
        ' final 1400 - 40 = 1360. Diminuições: 287.5 - 100 + 40 = 227.5.
        Dim t = Svc.ImprimirMapaF004(2020)
        Assert.Equal(1, t.Rows.Count)
        ' Further sums in the row: 500 = 300 + 200, 862.5 = 1400 - 537.5 and 822.5 = 1360 - 537.5.
        Assert.Equal(New Object() {"431", "01", "001", "Computador", 1400.0, 862.5, 1000.0, 300.0, 200.0, 500.0, 40.0, -100.0, 287.5, 537.5, 227.5, 1360.0, 822.5, -40.0, -40.0},
                     t.Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub J29_DaListaAnosLectivos_DistinctYearsOfItemsInOrder()
        ' Dates go in out of order, with two items in 2021, to show that each year comes once and
        ' in ascending order.
        GravaItem(1, "A", New Date(2021, 5, 1), 10)
        GravaItem(2, "B", New Date(2019, 12, 31), 10)
        GravaItem(3, "C", New Date(2021, 1, 1), 10)
        GravaItem(4, "D", New Date(2020, 1, 1), 10)

        Dim anos = Svc.DaListaAnosLectivos()

        Assert.Equal({2019, 2020, 2021}, anos.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("Pk"))))
        ' Pk holds each year as a number and Value holds the same year as text.
        Assert.Equal({"2019", "2020", "2021"}, anos.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Value"))))
    End Sub

    ' ---------------------------------------------------------------- rules

    <Fact>
    Public Sub Maps_YearBoundaries_ItemsDatedBeforeOrAfterLeftOut()
        Dim cls = GravaClassificacao("43101001", "Computador", 20, 5)
        ' These are the last day before 2021, the first day of it and the first day after it; the
        ' values 1000, 2000 and 4000 tell the three items apart.
        Dim antes = GravaItem(1, "Antes", New Date(2020, 12, 31), 1000, cls.Pk_ClassificacaoInventario)
        Dim noAno = GravaItem(2, "No ano", New Date(2021, 1, 1), 2000, cls.Pk_ClassificacaoInventario)
        Dim depois = GravaItem(3, "Depois", New Date(2022, 1, 1), 4000, cls.Pk_ClassificacaoInventario)
        For Each i In {antes, noAno, depois}
            ' All three get the same gross value, so a 2000 in F004 can only come from the item's
            ' own value.
            ValorBruto(i.Pk_Inventario, 1000)
        Next

        Dim numeros = Function(t As DataTable) t.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("NumeroInventario"))).OrderBy(Function(n) n).ToArray()
        ' Acquisitions of the year only.
        Assert.Equal({2}, numeros(Svc.ImprimirMapaF002_Acrescimo(2021)))
        ' The other maps take every item up to the year, none dated after it.
        Assert.Equal({1, 2}, numeros(Svc.ImprimirMapaF002_Abate(2021)))
        Dim brutos = Svc.ImprimirMapaF004(2021).Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r("PatrimonioInicialBruto"))).OrderBy(Function(v) v)
        ' PatrimonioInicialBruto follows each item's value, and the item dated 2022-01-01 is left
        ' out.
        Assert.Equal({1000.0, 2000.0}, brutos)
    End Sub

    <Fact>
    Public Sub Maps_WriteOff_ShownInItsYearThenLeftOut()
        Dim cls = GravaClassificacao("43101001", "Computador", 20, 5)
        Dim codAb = CodAbate("AB1", "Venda")
        Dim item = GravaItem(1, "Portátil", New Date(2020, 3, 15), 1000, cls.Pk_ClassificacaoInventario)
        ValorBruto(item.Pk_Inventario, 1000)
        ' Written off in July 2022 with revenue 150.
        Inv.GravaInventarioAbate(0, item.Pk_Inventario, codAb, New Date(2022, 7, 1), 150, "R-07", 0, "tester")

        ' The year before the write-off still counts it, with its revenue as a decrease.
        Dim f4 = Svc.ImprimirMapaF004(2021)
        Assert.Equal(1, f4.Rows.Count)
        Assert.Equal(150.0, f4.Rows(0)("Diminuicoes_Abates"))
        ' In the write-off year itself the item is gone from F004, while F002_Abate still lists it
        ' for that year and drops it the year after.
        Assert.Empty(Svc.ImprimirMapaF004(2022).Rows)

        Assert.Equal(150.0, Svc.ImprimirMapaF002_Abate(2022).Rows.Cast(Of DataRow)().Single()("Receita_Valor"))
        Assert.Empty(Svc.ImprimirMapaF002_Abate(2023).Rows)
        ' Written off by the year, the item never reaches F002_Alteracao's alteration query (the
        ' part that needs SQL Server).
        Assert.Empty(Svc.ImprimirMapaF002_Alteracao(2022).Rows)
    End Sub

    <Fact>
    Public Sub Maps_Alterations_AFirstYearThatEndsTheAmortizationIsKept_TheLatestCodeIsNamed()
        Dim cls = GravaClassificacao("43101001", "Computador", 20, 5)
        CodigosAlteracao()
        ' At 60%, the 2020 alteration amortizes the whole 1000 + 200 within that year.
        Dim curto = GravaItem(1, "Portátil", New Date(2020, 3, 15), 1000, cls.Pk_ClassificacaoInventario)
        ValorBruto(curto.Pk_Inventario, 1000)
        ' Life 2 at a rate of 60, in the same year as the acquisition.
        Inv.GravaAlteracaoDoInventario(0, curto.Pk_Inventario, 1, New Date(2020, 6, 1), 200, 2, 60)
        Dim menos = GravaItem(2, "Monitor", New Date(2021, 3, 15), 1000, cls.Pk_ClassificacaoInventario, fkCodAquisicao:=CodAquisicao("AQ1", "Compra directa"))
        ValorBruto(menos.Pk_Inventario, 1000)
        ' A decrease (code 3) and then a revaluation (code 2) in the same year. The item stays in
        ' the decrease map, but under the later code.
        Inv.GravaAlteracaoDoInventario(0, menos.Pk_Inventario, 3, New Date(2022, 6, 1), -300, 5, 20)
        Inv.GravaAlteracaoDoInventario(0, menos.Pk_Inventario, 2, New Date(2022, 9, 1), 100, 5, 20)

        ' The whole 1200 is the 2020 amortization, more than the 720 that 60% of it would give.
        Assert.Equal(1200.0, Svc.ImprimirMapaF004(2020).Rows.Cast(Of DataRow)().Single()("Amortizacoes_DoExercicio"))
        Assert.Equal("A2", Svc.ImprimirMapaF003_DeDiminuicao(2023).Rows.Cast(Of DataRow)().Single()("TipoVariacao"))
    End Sub

    <Fact>
    Public Sub F001_ExpenseTypePicksCostColumn_NoClassificationGivesNothing()
        Dim cls = GravaClassificacao("43101001", "Computador", 25, 4)
        ' Four expense types, with keys 1 to 4 on the new file.
        For Each t In {"Entrada", "Compra", "Cabaz", "Oferta"}
            Dim tipo As New I_TipoDespesaAquisicao() With {.Descricao = t}
            tipo.Save()
        Next
        Dim custos As New List(Of Double())
        For tipo = 1 To 4
            ' Number, expense type and value all follow tipo, with the value 100 times it, so type
            ' 3 should show 300 only in JustoValorCusto.
            Dim item = GravaItem(tipo, "Item", New Date(2021, 1, 1), 100 * tipo, cls.Pk_ClassificacaoInventario, fkTipoDespesa:=tipo)
            Dim f = Svc.ImprimirMapaF001(item.Pk_Inventario, "Escola")
            custos.Add({f.AquisicaoCusto, f.ProducaoCusto, f.JustoValorCusto, f.DespesasComprasIncluidas})
        Next
        ' Each type puts the value in exactly one of the four columns, in order, and zero in the
        ' other three.
        Assert.Equal({100.0, 0, 0, 0}, custos(0))
        Assert.Equal({0, 200.0, 0, 0}, custos(1))
        Assert.Equal({0, 0, 300.0, 0}, custos(2))
        Assert.Equal({0, 0, 0, 400.0}, custos(3))

        ' Stored without a classification, so the service returns Nothing instead of a sheet.
        Dim semClasse = GravaItem(9, "Sem classe", New Date(2021, 1, 1), 50)
        Assert.Null(Svc.ImprimirMapaF001(semClasse.Pk_Inventario, "Escola"))
    End Sub

End Class
