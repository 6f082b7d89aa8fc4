Imports System.IO
Imports System.Text
Imports InvDAL.DAL

''' <summary>
''' InventarioService on an item's life after it is saved: alterations, write-offs, documents,
''' amortization rows, the year lists, search and paging, renumbering, images, the number-change
''' guard, the repairs and LeFicheiro (J9-J15, J18, J22-J24).
''' </summary>
Public Class InventarioServiceOperationsTests
    Inherits FreshDatabase

    ''' <summary>
    ''' xUnit creates a new class instance for each test, so this service is not shared between
    ''' tests.
    ''' </summary>
    Private ReadOnly svc As New InventarioService()

    ' The year lists join I_Actividade on the item's activity, which GravaItem leaves at 0.
    Private Shared Function ComActividade(item As I_Inventario) As I_Inventario
        ' Saves an activity row with Actividade 1, links the item to it and saves the item again.
        ' The same item is returned so the call can wrap GravaItem.
        Dim a As New I_Actividade()
        a.Actividade = 1
        a.Save()
        item.Fk_Actividade = a.Pk_Actividades
        item.Save()
        Return item
    End Function

    ''' <summary>
    ''' Saves an alteration code row and returns its key for the code arguments of the service
    ''' calls.
    ''' </summary>
    Private Shared Function CodAlteracao(cod As String) As Integer
        Dim c As New I_CodAlteracao()
        c.Codigo = cod
        c.Save()
        Return c.Pk_CodAlteracao
    End Function

    ''' <summary>
    ''' Reads NumInventario from each row in order, so the asserts check the order as well as the
    ''' contents.
    ''' </summary>
    Private Shared Function Numeros(dt As DataTable) As Integer()
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("NumInventario"))).ToArray()
    End Function

    ''' <summary>
    ''' The same projection for DTO lists.
    ''' </summary>
    Private Shared Function Numeros(lst As IEnumerable(Of Dto.DTOInventario)) As Integer()
        Return lst.Select(Function(d) d.NumInventario).ToArray()
    End Function

    ' ---------- J9 alterations ----------

    <Fact>
    Public Sub J9_GravaInventarioAlteracao_SavesUpdatesListsAndDeletesAnItemsAlterations()
        Dim item = GravaItem(1, "Mesa", New Date(2020, 1, 1), 100)
        Dim cod = CodAlteracao("BE")

        ' This overload takes a list of documents instead of a user name. Each document is stored
        ' under the alteration's key with the part "Alteracao".
        svc.GravaInventarioAlteracao(0, item.Pk_Inventario, cod, New Date(2023, 5, 1), 250, 4.5, 0.2,
                                     New List(Of DTODocumento) From {New DTODocumento(New Byte() {1, 2}, "fatura.pdf")})
        Dim alt = Assert.Single(svc.CarregaInventarioAlteracao(item.Pk_Inventario))
        Assert.Equal(250.0, alt.ValorAlteracao)
        Assert.Equal(4, alt.VidaUtil) ' CInt rounds 4.5 to even
        Assert.Equal(New Date(2023, 5, 1), alt.Data)
        Assert.Equal("fatura.pdf", Assert.Single(svc.DaDocumentos(alt.Pk_InventarioAlteracao, "Alteracao")).NomeDocumento)

        ' Passing the existing key updates that alteration. There is still one row, now with a
        ' value of 300.
        svc.GravaInventarioAlteracao(alt.Pk_InventarioAlteracao, item.Pk_Inventario, cod, New Date(2023, 5, 1), 300, 5, 0.2, "ana")
        Assert.Equal(300.0, Assert.Single(svc.CarregaInventarioAlteracao(item.Pk_Inventario)).ValorAlteracao)

        ' A key of 0 adds a second alteration through GravaAlteracaoDoInventario. The call without
        ' an item key then lists both, since only this item exists.
        svc.GravaAlteracaoDoInventario(0, item.Pk_Inventario, cod, New Date(2023, 6, 1), 50, 5, 0)
        Assert.Equal(2, svc.CarregaInventarioAlteracao().Count)
        ' Picks the row that is not alt, that is the one just added.
        Dim nova = svc.CarregaInventarioAlteracao(item.Pk_Inventario).Single(Function(x) x.Pk_InventarioAlteracao <> alt.Pk_InventarioAlteracao)
        svc.GravaAlteracaoDoInventario(nova.Pk_InventarioAlteracao, item.Pk_Inventario, cod, New Date(2023, 6, 1), 75, 5, 0)
        ' The values are sorted before comparing, so the test does not depend on the order the
        ' rows are loaded in.
        Assert.Equal({300.0, 75.0}, svc.CarregaInventarioAlteracao(item.Pk_Inventario).Select(Function(x) x.ValorAlteracao).OrderByDescending(Function(v) v))
        Assert.True(svc.ExistemAlteracoes(item.Pk_Inventario))

        ' Deletes each alteration in turn, after which ExistemAlteracoes reports none.
        For Each a In svc.CarregaInventarioAlteracao(item.Pk_Inventario)
            svc.ApagarInventarioAlteracao(a.Pk_InventarioAlteracao)
        Next
        Assert.False(svc.ExistemAlteracoes(item.Pk_Inventario))
    End Sub

    ' ---------- J10 write-offs ----------

    <Fact>
    Public Sub J10_GravaInventarioAbate_FillsTheEmptyWriteOffRowOfTheItem()
        Dim item = GravaItem(1, "Mesa", New Date(2020, 1, 1), 100)
        ' The item already has a write-off row before any write-off is made, with a code of 0, so
        ' it reads as not written off.
        Dim vazio = svc.CarregaInventarioAbate(item.Pk_Inventario)
        Assert.Equal(0, vazio.Fk_CodAbate)
        Dim cod = CodAbate("AB")

        ' A key of 0 here fills the item's existing write-off row instead of adding one, as the
        ' equal keys on the next asserts show.
        svc.GravaInventarioAbate(0, item.Pk_Inventario, cod, New Date(2023, 9, 30), 15.5, "R1", 0, "ana")

        Dim abate = svc.CarregaInventarioAbate(item.Pk_Inventario)
        Assert.Equal(vazio.Pk_InventarioAbate, abate.Pk_InventarioAbate)
        Assert.Equal(cod, abate.Fk_CodAbate)
        Assert.Equal(New Date(2023, 9, 30), abate.Data)
        Assert.Equal(15.5, abate.Receita)
    End Sub

    ' ---------- J11 documents ----------

    <Fact>
    Public Sub J11_GravaDocumento_StoresDocumentsByOwnerAndPartAndDeletesThem()
        ' Documents are keyed by an owner number and a part name. No item with key 42 is created,
        ' and the two parts are kept apart.
        svc.GravaDocumento(42, New Byte() {1, 2, 3}, "fatura.pdf", "Aquisicao", "ana")
        svc.GravaDocumento(42, New Byte() {9}, "auto.pdf", "Abate", "ana")

        Dim doc = Assert.Single(svc.DaDocumentos(42, "Aquisicao"))
        Assert.Equal("fatura.pdf", doc.NomeDocumento)
        ' Loading by the document key returns its bytes unchanged.
        Assert.Equal(New Byte() {1, 2, 3}, svc.CarregaDocumentoPk(doc.Pk_Documento).Documento)
        Assert.Equal("auto.pdf", svc.CarregaDocumento(42, "Abate").NomeDocumento)

        ' Deleting the Aquisicao document leaves the Abate document for the same owner in place.
        svc.ApagaDocumento(doc.Pk_Documento)
        Assert.Empty(svc.DaDocumentos(42, "Aquisicao"))
        Assert.Single(svc.DaDocumentos(42, "Abate"))
    End Sub

    ' ---------- J12 amortization rows ----------

    <Fact>
    Public Sub J12_VerificaAssociaInventarioAmortizacao_GivesTheItemWithoutARowItsRow()
        ' The classification is saved with a rate of 0.125 and a useful life of 8, the values the
        ' new amortization row must copy.
        Dim cls = GravaClassificacao("43101001", "Mesa", 0.125, 8)
        ' This item gets its amortization row when it is saved, so it is absent from the list
        ' checked below.
        GravaItem(1, "Mesa", New Date(2020, 1, 1), 100, cls.Pk_ClassificacaoInventario)
        ' An item stored without its amortization row, as older data may be.
        Dim antigo As New I_Inventario()
        antigo.NumInventario = 2
        antigo.Data = New Date(2021, 3, 4)
        antigo.Fk_ClassificacaoInventario = cls.Pk_ClassificacaoInventario
        antigo.Save()

        Dim sem = Assert.Single(svc.DevListaInventarioSemAmortizacao())
        Assert.Equal(antigo.Pk_Inventario, sem.Pk_Inventario)
        Assert.Equal(New Date(2021, 3, 4), sem.Data)
        Assert.Equal(cls.Pk_ClassificacaoInventario, sem.Fk_ClassificacaoInventario)

        ' Creates a row for each item in the list. It takes the date from the item and the rate
        ' and life from the classification.
        svc.VerificaAssociaInventarioAmortizacao()

        Assert.Empty(svc.DevListaInventarioSemAmortizacao())
        Dim am As New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, antigo.Pk_Inventario)
        Assert.Equal(New Date(2021, 3, 4), am.Data)
        Assert.Equal(8, am.VidaUtil)
        Assert.Equal(0.125, am.Taxa)
    End Sub

    <Fact>
    Public Sub AmortizationRow_VerificaKeepsAnExistingRow_VerificaTaxaOverwritesIt()
        Dim cls = GravaClassificacao("43101001", "Mesa", 0.125, 8)
        Dim item = GravaItem(1, "Mesa", New Date(2020, 1, 1), 100, cls.Pk_ClassificacaoInventario)
        ' The classification changes after the item's row already exists: the rate becomes 0.2 and
        ' the life 5.
        cls.TaxaAmortizacao = 0.2
        cls.VidaUtil = 5
        cls.Save()
        ' The lambda reloads the row on every call, so each assert reads what is stored at that
        ' moment.
        Dim linha = Function() New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, item.Pk_Inventario)

        ' The row already exists, so this call leaves it alone: the old rate and the old date
        ' stay, despite the new date argument.
        svc.VerificaAmortizacaoInventario(item.Pk_Inventario, New Date(2022, 2, 2), cls.Pk_ClassificacaoInventario)
        Assert.Equal(0.125, linha().Taxa)
        Assert.Equal(New Date(2020, 1, 1), linha().Data)

        ' The Taxa variant overwrites the existing row. It takes the rate and life from the
        ' classification and the date from the argument.
        svc.VerificaAmortizacaoTaxaInventario(item.Pk_Inventario, New Date(2022, 2, 2), cls.Pk_ClassificacaoInventario)
        Assert.Equal(0.2, linha().Taxa)
        Assert.Equal(5, linha().VidaUtil)
        Assert.Equal(New Date(2022, 2, 2), linha().Data)
    End Sub

    ' ---------- J13 year lists ----------

    ' The service writes the year's bounds as yyyy-MM-dd text, not through the current culture, so
    ' the default culture serves.
    <Fact>
    Public Sub J13_ListaInventarioAbates_ReturnsTheWriteOffsDatedInsideTheYear()
        Dim cls = GravaClassificacao("43101001", "Mesa", 0.125, 8)
        Dim cod = CodAbate("AB")
        ' Items 1 and 2 are written off on the first and last days of 2023. Items 3 and 4 miss the
        ' year by one day on either side.
        Dim datas = {New Date(2023, 1, 1), New Date(2023, 12, 31), New Date(2024, 1, 1), New Date(2022, 12, 31)}
        For i = 0 To datas.Length - 1
            Dim item = ComActividade(GravaItem(i + 1, "Mesa", New Date(2020, 1, 1), 100, cls.Pk_ClassificacaoInventario))
            svc.GravaInventarioAbate(0, item.Pk_Inventario, cod, datas(i), 10, "", 0, "ana")
        Next
        ' Acquired inside 2023 but never written off, so the write-off list must leave it out.
        ComActividade(GravaItem(5, "Mesa", New Date(2023, 6, 1), 100, cls.Pk_ClassificacaoInventario)) ' not written off

        Assert.Equal({1, 2}, Numeros(svc.ListaInventarioAbates(2023)))
    End Sub

    <Fact>
    Public Sub AlterationLists_YearBoundsCodeFilterAndAcquisitionYear()
        Dim cls = GravaClassificacao("43101001", "Mesa", 0.125, 8)
        Dim be = CodAlteracao("BE")
        Dim de = CodAlteracao("DE")
        ' Item 1 has alterations dated in 2022, 2023 and 2024, with values 10, 20 and 30. Item 2
        ' is acquired in 2023 with none.
        Dim item = ComActividade(GravaItem(1, "Mesa", New Date(2022, 2, 1), 100, cls.Pk_ClassificacaoInventario))
        svc.GravaInventarioAlteracao(0, item.Pk_Inventario, be, New Date(2022, 5, 1), 10, 8, 0.125, "ana")
        svc.GravaInventarioAlteracao(0, item.Pk_Inventario, de, New Date(2023, 5, 1), 20, 8, 0.125, "ana")
        svc.GravaInventarioAlteracao(0, item.Pk_Inventario, be, New Date(2024, 5, 1), 30, 8, 0.125, "ana")
        ComActividade(GravaItem(2, "Cadeira", New Date(2023, 2, 1), 50, cls.Pk_ClassificacaoInventario))

        ' The year itself: only 2023's alteration.
        Dim doAno = svc.ListaInventarioAlteracoes(2023)
        Assert.Equal(20.0, CDbl(Assert.Single(doAno.Rows.Cast(Of DataRow)())("ValorAlteracao")))
        ' Up to the year's end, every code; tipo 2 keeps only 'DE'.
        Assert.Equal({10.0, 20.0}, svc.ListaInventarioAlteracoes(2023, 1).Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r("ValorAlteracao"))))
        Assert.Equal("DE", CStr(Assert.Single(svc.ListaInventarioAlteracoes(2023, 2).Rows.Cast(Of DataRow)())("CodAlteracao")))
        ' The summary map filters on the acquisition date and keeps items without alterations.
        Assert.Equal({2}, Numeros(svc.ListaInventarioMapaSintese(2023)))
    End Sub

    ' ---------- J14 search and paging ----------

    <Fact>
    Public Sub J14_ListarInventarioAvancado_PagesDownTheNumbersAndSearchesByName()
        ' Five items numbered 1 to 5. Items 1 to 3 are named Mesa and items 4 and 5 Cadeira.
        For i = 1 To 5
            Dim item = GravaItem(i, "Bem", New Date(2023, 1, i), 10)
            item.Nome = If(i <= 3, "Mesa", "Cadeira")
            item.Save()
        Next
        ' Date.MinValue is passed for date arguments that have no filter set.
        Dim nada = Date.MinValue

        ' A page of 2 from a start of 0 returns the two highest numbers first.
        Assert.Equal({5, 4}, Numeros(svc.ListarInventarioAvancado("", 2, 0, False, False, nada, nada, False, 0, 0)))
        ' A start of 4 returns 3 and 2, the two highest numbers below 4.
        Assert.Equal({3, 2}, Numeros(svc.ListarInventarioAvancado("", 2, 4, False, False, nada, nada, False, 0, 0)))
        ' A count of -1 returns every match. The name search finds the three Mesa items, highest
        ' number first.
        Assert.Equal({3, 2, 1}, Numeros(svc.ListarInventarioAvancado("Mesa", -1, 0, False, False, nada, nada, False, 0, 0)))
    End Sub

    <Fact>
    Public Sub ListarInventarioAvancado_WriteOffDateAndNumberFilters()
        Dim cod = CodAbate("AB")
        For i = 1 To 4
            ' Four items, dated on the 10th of January to April.
            GravaItem(i, "Bem", New Date(2023, i, 10), 10)
        Next
        svc.GravaInventarioAbate(0, svc.CarregaInventarioPorNumInv(2).Pk_Inventario, cod, New Date(2023, 6, 1), 0, "", 0, "ana")
        Dim nada = Date.MinValue

        ' The fourth argument True keeps only written-off items.
        Dim abatidos = svc.ListarInventarioAvancado("", -1, 0, True, False, nada, nada, False, 0, 0)
        Assert.Equal({2}, Numeros(abatidos))
        Assert.True(abatidos(0).TemAbate)
        ' Date bounds are inclusive.
        Assert.Equal({3, 2}, Numeros(svc.ListarInventarioAvancado("", -1, 0, False, True, New Date(2023, 2, 10), New Date(2023, 3, 10), False, 0, 0)))
        ' Reversed number bounds are swapped; a start of 0 turns the range off.
        Assert.Equal({3, 2}, Numeros(svc.ListarInventarioAvancado("", -1, 0, False, False, nada, nada, True, 3, 2)))
        Assert.Equal({4, 3, 2, 1}, Numeros(svc.ListarInventarioAvancado("", -1, 0, False, False, nada, nada, True, 0, 2)))
    End Sub

    <Fact>
    Public Sub ListarInventarioLocalizacao_FiltersByBuildingAndNamesThePlace_FixaMatchesTheKeysExactly()
        Dim ent = svc.SaveEntidade(0, "Escola", "ESC", "ana")
        Dim ed = svc.SaveEdificio(0, "Bloco A", ent.PK_Entidade, "ana")
        Dim piso = svc.SavePiso(0, "Piso 1", ed.PK_Edificio, "ana")
        Dim outro = svc.SaveEdificio(0, "Bloco B", ent.PK_Entidade, "ana")
        ' Item 1 has the building and its floor, item 2 the building with no floor, and item 3 the
        ' other building.
        Dim lugares = {(ed.PK_Edificio, piso.PK_Piso), (ed.PK_Edificio, 0), (outro.PK_Edificio, 0)}
        For i = 0 To lugares.Length - 1
            Dim item = GravaItem(i + 1, "Bem", New Date(2023, 1, 1), 10)
            item.FK_Edificio = lugares(i).Item1
            item.FK_Piso = lugares(i).Item2
            item.Save()
        Next

        ' Filtering on the building alone returns items 1 and 2, highest first. Index 1 is item 1,
        ' whose location joins building, floor and entity with " - ".
        Dim noBloco = svc.ListarInventarioLocalizacao(ed.PK_Edificio, 0, 0, False, -1, 0)
        Assert.Equal({2, 1}, Numeros(noBloco))
        Assert.Equal("Bloco A - Piso 1 - Escola", noBloco(1).Localizacao)

        ' The Fixa variant matches a floor of 0 exactly, so only item 2 remains. Its location
        ' leaves the floor out.
        Dim fixa = svc.ListarInventarioLocalizacaoFixa(ed.PK_Edificio, 0, 0, -1, 0)
        Assert.Equal({2}, Numeros(fixa))
        Assert.Equal("Bloco A - Escola", fixa(0).Localizacao)
    End Sub

    ' ---------- J15 renumbering ----------

    <Fact>
    Public Sub J15_ReordernarInventarios_ClosesAGapInTheNumbers()
        ' The numbers 1, 2, 5 and 6 leave a gap at 3 and 4.
        Dim pks = {1, 2, 5, 6}.Select(Function(n) GravaItem(n, "Bem", New Date(2023, 1, 1), 10).Pk_Inventario).ToArray()

        ' Renumbering keeps the order: 5 becomes 3 and 6 becomes 4.
        svc.ReordernarInventarios()

        Assert.Equal({1, 2, 3, 4}, pks.Select(Function(pk) svc.CarregaInventarioPorPk(pk).NumInventario))
    End Sub

    <Fact>
    Public Sub ReordernarInventarios_KeepsTheFirstNumberAndMovesARepeatedOneOn()
        ' The items are saved directly with numbers 4, 5 and 5, so one number repeats.
        For Each n In {4, 5, 5}
            Dim item As New I_Inventario()
            item.NumInventario = n
            item.Save()
        Next

        svc.ReordernarInventarios()

        ' Numbering continues from the lowest existing number rather than from 1: 4 and 5 stay,
        ' and the repeated 5 becomes 6. The items are listed highest first.
        Assert.Equal({6, 5, 4}, svc.CarregaInventario().Select(Function(i) i.NumInventario))
    End Sub

    ' ---------- J18 item images ----------

    <Fact>
    Public Sub J18_GuardaImagemInventario_LinksTheImageAndReadsItBack()
        Dim item = GravaItem(1, "Mesa", New Date(2023, 1, 1), 10)

        ' A key of 0 creates a new image and returns its id. The item's FK_Imagem is set to that
        ' id.
        Dim id = svc.GuardaImagemInventario(0, item.Pk_Inventario, New Byte() {1, 2, 3}, "ana")
        Assert.Equal(id, svc.CarregaInventarioPorPk(item.Pk_Inventario).FK_Imagem)
        Assert.Equal(New Byte() {1, 2, 3}, New ImagensService().GetObjImagem(id).Imagem)

        ' A known image key overwrites that image.
        Assert.Equal(id, svc.GuardaImagemInventario(id, item.Pk_Inventario, New Byte() {9, 8}, "ana"))
        ' DaFotoLogotipo returns a data reader with a Content column, and Using closes it.
        Using rd = svc.DaFotoLogotipo(id)
            Assert.True(rd.Read())
            Assert.Equal(New Byte() {9, 8}, CType(rd("Content"), Byte()))
        End Using
    End Sub

    ' ---------- J22 inventory-number change guard ----------

    <Fact>
    Public Sub J22_TrocouNumInventario_SeesAChangedNumberThatMayBeUsed()
        Dim item = GravaItem(1, "Mesa", New Date(2023, 1, 1), 10)
        Dim erro As String = ""

        ' True only when a known item's stored number differs from the one given. An unknown key
        ' gives False.
        Assert.True(svc.TrocouNumInventario(item.Pk_Inventario, 2))
        Assert.False(svc.TrocouNumInventario(item.Pk_Inventario, 1))
        Assert.False(svc.TrocouNumInventario(999, 2))
        ' Number 2 is not held by any item, so the change is allowed and no error text is set.
        Assert.True(svc.PodeAlterarUsarNumInventario(item.Pk_Inventario, 2, erro))
        Assert.Equal("", erro)
    End Sub

    ' ---------- J23 repairs ----------

    <Fact>
    Public Sub J23_CorrigeRepetidos_KeepsTheNewestRowAndDetachesTheOthers()
        ' The first item gets a second acquisition row and a second write-off row, saved directly.
        ' The second item keeps a single row of each.
        Dim item = GravaItem(1, "Mesa", New Date(2023, 1, 1), 10)
        Dim unico = GravaItem(2, "Cadeira", New Date(2023, 1, 1), 10)
        Dim aqAntiga = svc.CarregaInventarioAquisicao(item.Pk_Inventario).Pk_InventarioAquisicao
        Dim abAntigo = svc.CarregaInventarioAbate(item.Pk_Inventario).Pk_InventarioAbate
        Dim aq As New I_InventarioAquisicao()
        aq.Fk_Inventario = item.Pk_Inventario
        aq.Valor = 99
        aq.Save()
        Dim ab As New I_InventarioAbate()
        ab.Fk_Inventario = item.Pk_Inventario
        ab.Receita = 7
        ab.Save()

        ' For each item, the row created later is kept, and each older row is detached by storing
        ' the negated item key.
        svc.CorrigeAquisicoesRepetidas("ana")
        svc.CorrigeAbatesRepetidos("ana")

        Assert.Equal(aq.Pk_InventarioAquisicao, svc.CarregaInventarioAquisicao(item.Pk_Inventario).Pk_InventarioAquisicao)
        ' The old row still exists, but its item key is now minus the item's key.
        Assert.Equal(-item.Pk_Inventario, New I_InventarioAquisicao(aqAntiga).Fk_Inventario)
        Assert.Equal(ab.Pk_InventarioAbate, svc.CarregaInventarioAbate(item.Pk_Inventario).Pk_InventarioAbate)
        Assert.Equal(-item.Pk_Inventario, New I_InventarioAbate(abAntigo).Fk_Inventario)
        ' An item with one row of each keeps them.
        Assert.False(svc.CarregaInventarioAquisicao(unico.Pk_Inventario).IsNew)
        Assert.False(svc.CarregaInventarioAbate(unico.Pk_Inventario).IsNew)
    End Sub

    ' ---------- J24 LeFicheiro ----------

    <Fact>
    Public Sub J24_LeFicheiro_ReadsTheLinesOfAFile()
        ' The file is written in the system default encoding, and LeFicheiro is expected to return
        ' the line with nº unchanged.
        Dim ficheiro = Path.GetTempFileName()
        Try
            File.WriteAllLines(ficheiro, {"Mesa", "Cadeira nº 2", ""}, Encoding.Default)

            ' The trailing empty line is kept as its own element.
            Assert.Equal({"Mesa", "Cadeira nº 2", ""}, svc.LeFicheiro(ficheiro))
        Finally
            ' The temporary file is deleted even when the assert fails.
            File.Delete(ficheiro)
        End Try
        ' The file no longer exists after the delete, so LeFicheiro raises FileNotFoundException.
        Assert.Throws(Of FileNotFoundException)(Function() svc.LeFicheiro(ficheiro))
    End Sub

End Class
