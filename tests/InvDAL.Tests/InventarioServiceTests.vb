Imports InvDAL.DAL

''' <summary>
''' InventarioService jobs J1 to J8 (configuration, years, suppliers, locations, responsible people,
''' code and lookup tables, inventory items, acquisitions), then the rules they rest on.
''' </summary>
Public Class InventarioServiceTests
    Inherits FreshDatabase

    ''' <summary>
    ''' xUnit builds a new instance of the test class for each test, so this service object is never
    ''' carried from one test to the next.
    ''' </summary>
    Private ReadOnly Svc As New InventarioService()

    ''' <summary>
    ''' Finds the amortization row by its item foreign key (the column is spelled Fk_Iventario in
    ''' the schema). When no row matches, the object comes back with IsNew set, which the deletion
    ''' test relies on.
    ''' </summary>
    Private Shared Function Amortizacao(ByVal pkInventario As Integer) As I_AmortizacaoInventario
        Return New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, pkInventario)
    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) on the table through SubSonic and reads the first cell. Tests use it to
    ''' show that a save added no extra rows, or that a refused save left none behind.
    ''' </summary>
    Private Shared Function Linhas(ByVal tabela As SubSonic.TableSchema.Table) As Integer
        Return CInt(New SubSonic.Select("COUNT(*)").From(tabela).ExecuteDataSet().Tables(0).Rows(0)(0))
    End Function

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub J1_GravaConfiguracoes_ReadBackAndActiveYearSelected()
        ' Key 0 makes GravaAno insert a year. The generated key is read back next because the
        ' configuration refers to the year by key.
        Svc.GravaAno(0, 2024)
        ' Single() fails the test unless exactly one year was stored.
        Dim pkAno = Svc.CarregaAnosExistentes().Single().Pk_Ano

        ' The five CO values land in CO1 to CO5 by position.
        Svc.GravaConfiguracoes(0, "Escola Sec. Alfa", "401234", "Ana Diretora", "Rui Coordenador", 100.5, 0, "Rua A", "210000000",
                               "210000001", "escola@alfa.pt", "tester", {"co1", "co2", "co3", "co4", "co5"}, "http://contab", 2024, "600012345")
        ' Activation stores the year's key in the configuration. DaConfiguracao then reports it as
        ' Fk_Ano, and CarregaAnoSelecionado resolves it back to 2024.
        Svc.AtivaAnoEntidade(pkAno)

        Dim conf = Svc.DaConfiguracao()
        Assert.Equal("Escola Sec. Alfa", conf.NomeEscola)
        Assert.Equal("401234", conf.CodEscola)
        Assert.Equal(100.5, conf.Indice100)
        Assert.Equal("co5", conf.CO5)
        Assert.Equal("600012345", conf.NIF)
        Assert.Equal(pkAno, conf.Fk_Ano)
        Assert.Equal("Ana Diretora", Svc.CarregaConfiguracoes().Director)
        Assert.Equal(2024, Svc.CarregaAnoSelecionado().Ano)
    End Sub

    <Fact>
    Public Sub J2_Years_LockAllThenInsertNextLocked()
        ' Years saved with the two-argument and four-argument calls both come out unlocked, as the
        ' All check shows.
        Svc.GravaAno(0, 2022)
        Svc.GravaAno(0, 2023, False, "tester")
        Assert.All(Svc.CarregaAnosExistentes(), Sub(a) Assert.False(a.Bloqueado))

        Svc.BloqueiaAnos()
        Dim anos = Svc.CarregaAnosExistentes()
        Assert.Equal({2022, 2023}, anos.Select(Function(a) a.Ano).OrderBy(Function(a) a))
        Assert.All(anos, Sub(a) Assert.True(a.Bloqueado))

        ' InsereAno adds the year after the highest stored one (2023 gives 2024), and the new year
        ' starts locked.
        Svc.InsereAno()
        ' The new year is read back two ways, from the verification list and by key, and both must
        ' agree.
        Dim novo = Svc.CarregaVerificaAnos().Single(Function(a) a.Ano = 2024)
        Assert.True(novo.Bloqueado)
        Assert.Equal(2024, Svc.CarregaAno(novo.Pk_Ano).Ano)
        Assert.Equal(3, Svc.CarregaAnosExistentes().Count)
    End Sub

    <Fact>
    Public Sub J3_Suppliers_SaveTwoReadThemBackAndDeleteOne()
        ' The suppliers are saved out of alphabetical order so that the listing's name ordering is
        ' really tested.
        Svc.GravaFornecedor(0, "Papelaria Beta", "501234567", "tester")
        Svc.GravaFornecedor(0, "Móveis Alfa", "502345678", "tester")

        Dim todos = Svc.CarregaFornecedor()
        Assert.Equal({"Móveis Alfa", "Papelaria Beta"}, todos.Select(Function(f) f.Nome))
        ' CarregaFornecedor sorts by name, so index 0 is the supplier saved second.
        Dim alfa = todos(0), beta = todos(1)
        Assert.Equal("Papelaria Beta", Svc.DevolveNomeFornecedor(beta.Pk_Fornecedor))
        Assert.Equal("Móveis Alfa", Svc.DevolveNomeFornecedor(alfa.Pk_Fornecedor))
        Assert.Equal("502345678", Svc.CarregaFornecedorPorPk(alfa.Pk_Fornecedor).NIF)

        ' Only the given key is deleted; the other supplier stays.
        Svc.ApagarFornecedor(beta.Pk_Fornecedor)
        Assert.Equal({"Móveis Alfa"}, Svc.CarregaFornecedor().Select(Function(f) f.Nome))
    End Sub

    <Fact>
    Public Sub J4_Locations_SaveListWithResponsibleAndDelete()
        ' The location stores a responsible person's key, so that person is saved first and the
        ' key is read back.
        Svc.GravaResponsavel(0, "Carla Sousa", "123456789", "tester")
        Dim carla = Svc.CarregaResponsavel().Single().Pk_Responsavel
        Svc.GravaLocal(0, "Sala 12", carla)
        Svc.GravaLocal(0, "Biblioteca", carla)

        Dim locais = Svc.CarregaLocal()
        ' CarregaLocal sorts by designation: "Biblioteca" comes before "Sala 12", so index 1 is
        ' the room.
        Assert.Equal({"Biblioteca", "Sala 12"}, locais.Select(Function(l) l.Designacao))
        Dim sala = locais(1).Pk_Local
        Assert.Equal("Sala 12", Svc.DevolveNomeLocal(sala))

        ' Each row joins a location to its responsible person, carrying names from both tables
        ' plus the foreign key.
        Dim comResp = Svc.ListarLocaisComResponsavel().Single(Function(l) l.Pk_Local = sala)
        Assert.Equal("Sala 12", comResp.NomeLocal)
        Assert.Equal("Carla Sousa", comResp.NomeResponsavel)
        Assert.Equal(carla, comResp.Fk_Responsavel)

        Svc.ApagarLocal(sala)
        Assert.Equal({"Biblioteca"}, Svc.CarregaLocal().Select(Function(l) l.Designacao))
    End Sub

    <Fact>
    Public Sub J5_ResponsiblePeople_SaveReadByKeyAndNameAndDelete()
        Svc.GravaResponsavel(0, "Rui Pinto", "111111111", "tester")
        Svc.GravaResponsavel(0, "Ana Lopes", "222222222", "tester")

        Dim todos = Svc.CarregaResponsavel()
        ' CarregaResponsavel sorts by name, so index 0 is the person saved second.
        Assert.Equal({"Ana Lopes", "Rui Pinto"}, todos.Select(Function(r) r.Nome))
        Dim ana = todos(0).Pk_Responsavel, rui = todos(1).Pk_Responsavel
        Assert.Equal("111111111", Svc.CarregaResponsavelPorPk(rui).NIF)
        Assert.Equal("Ana Lopes", Svc.DevolveNomeResponsavel(ana))
        ' Returns a dictionary from responsible key to name.
        Dim nomes = Svc.DevDcIdResponsavelNome()
        Assert.Equal("Rui Pinto", nomes(rui))
        Assert.Equal("Ana Lopes", nomes(ana))

        Svc.ApagarResponsavel(rui)
        Assert.Equal({"Ana Lopes"}, Svc.CarregaResponsavel().Select(Function(r) r.Nome))
    End Sub

    <Fact>
    Public Sub J6_CodeAndLookupTables_ReadWhatWasStored()
        ' The lookup rows are saved directly through their entity classes; the service calls below
        ' only read them.
        Dim aq As New I_CodAquisicao() With {.Codigo = "AQ1", .Designacao = "Compra"} : aq.Save()
        Dim ab As New I_CodAbate() With {.Codigo = "AB3", .Designacao = "Venda"} : ab.Save()
        Dim alt As New I_CodAlteracao() With {.Codigo = "DE", .Designacao = "Depreciação"} : alt.Save()
        Dim act As New I_Actividade() With {.Actividade = 42} : act.Save()
        Dim motivo As New I_MotivoAbate() With {.Descricao = "Avariado"} : motivo.Save()
        Dim despesa As New I_TipoDespesaAquisicao() With {.Descricao = "Corrente"} : despesa.Save()
        ' GravaClassificacao cuts the code by position: "43101001" gives class "431", type "01"
        ' and item "001".
        Dim cls = GravaClassificacao("43101001", "Mobiliário", 12.5, 8)

        Assert.Equal("AQ1", Svc.CarregaCodigoAquisicao().Single().Codigo)
        Assert.Equal("AQ1", Svc.DevolveCodigoAquisicao(aq.Pk_CodAquisicao))
        Assert.Equal("Compra", Svc.DevolveNomeAquisicao(aq.Pk_CodAquisicao))
        Assert.Equal("AB3", Svc.CarregaCodigoAbate().Single().Codigo)
        Assert.Equal("AB3", Svc.DevolveCodigoAbate(ab.Pk_CodAbate))
        Assert.Equal("Venda", Svc.DevolveNomeAbate(ab.Pk_CodAbate))
        Assert.Equal("DE", Svc.CarregaCodigoAlteracao().Single().Codigo)
        Assert.Equal("DE", Svc.DevolveCodigoAlteracao(alt.Pk_CodAlteracao))
        Assert.Equal(42, Svc.CarregaActividades().Single().Actividade)
        Assert.Equal(42, Svc.CarregaActividade(act.Pk_Actividades).Actividade)
        Assert.Equal("Corrente", Svc.CarregaTipoDespesasAquisicao().Single().Descricao)
        Assert.Equal("Avariado", Svc.DevMotivoAbate(motivo.PK_MotivoAbate).Descricao)
        Assert.Equal("43101001", Svc.CarregaClassificacaoInventario().Single().Classificacao)
        ' Without an argument CarregaClassificacaoInventario lists every classification; with a
        ' key it loads one.
        Assert.Equal(12.5, Svc.CarregaClassificacaoInventario(cls.Pk_ClassificacaoInventario).TaxaAmortizacao)
        Assert.Equal("Mobiliário", Svc.CarregaClassificacao(cls.Pk_ClassificacaoInventario).Designacao)

        Assert.Equal("AQ1", Svc.DevDcCodigoAquisicao()(aq.Pk_CodAquisicao))
        Assert.Equal("AB3", Svc.DevDcCodigoAbate()(ab.Pk_CodAbate))
        Assert.Equal("DE", Svc.DevDcCodigoAlteracao()(alt.Pk_CodAlteracao))
        ' The activity number 42 comes back as the text "42", so this dictionary's values are
        ' strings, like the other DevDc lookups.
        Assert.Equal("42", Svc.DevDcCodigoAtividade()(act.Pk_Actividades))
        Assert.Equal("Avariado", Svc.DevDcMotivosAbate()(motivo.PK_MotivoAbate))
    End Sub

    <Fact>
    Public Sub J7_GravaInventario_StoresItemsWithTheirRowsAndReadsThemBack()
        ' With no items stored, the last inventory number is 0.
        Assert.Equal(0, Svc.CarregaUltimoNumEventario())
        Dim cls = GravaClassificacao("43101001", "Mobiliário", 12.5, 8)
        Svc.GravaFornecedor(0, "Móveis Alfa", "502345678", "tester")
        Dim forn = Svc.CarregaFornecedor().Single().Pk_Fornecedor
        ' A location may be saved with responsible key 0, which points at no row.
        Svc.GravaLocal(0, "Sala 12", 0)
        Dim local = Svc.CarregaLocal().Single().Pk_Local

        ' mensagem is passed by reference. A successful save clears it, as the check after the
        ' second item shows. GravaItem throws with it when the save returns Nothing.
        Dim mensagem = "por limpar"
        ' The time of day is dropped from the item's date.
        Dim mesa = Svc.GravaInventario(0, 5, "Mesa", cls.Pk_ClassificacaoInventario, local, New Date(2023, 3, 15, 14, 30, 0), "RO-9", 0, "07.01", "43",
                                       "F1", "IKEA", "Linnmon", "branco", 1.2, 0.6, 0.75, "riscada", forn, 0, 31, 11, 21, "Mesa de reuniões", "FT 12",
                                       41, "A-77", mensagem, "tester", "", "", 250.0, 0, "434", 3, "", 2, Nothing)
        ' A second item is numbered 7, above the first, so the last-number and ordering checks
        ' below can tell them apart.
        GravaItem(7, "Cadeira", New Date(2023, 4, 1), 40.0)
        Assert.Equal("", mensagem)

        Dim lido = Svc.CarregaInventarioPorNumInv(5)
        Assert.Equal(mesa.Pk_Inventario, lido.Pk_Inventario)
        Assert.Equal(New Object() {"Mesa", "Mesa de reuniões", New Date(2023, 3, 15), cls.Pk_ClassificacaoInventario, local, forn, 41},
                     New Object() {lido.Designacao, lido.Nome, lido.Data, lido.Fk_ClassificacaoInventario, lido.Fk_Local, lido.Fk_Fornecedor, lido.Fk_Responsavel})
        Assert.Equal(New Object() {"RO-9", "07.01", "43", "F1", "FT 12", "A-77", "434"},
                     New Object() {lido.NumRequisicaoOficial, lido.ClassificacaoEconomica, lido.ClassificacaoPatrimonial, lido.ClassificacaoFuncional, lido.NumFactura, lido.OutroNumInventario, lido.ContaSNC})
        ' The arguments 31, 11 and 21 go to FK_Sala, FK_Edificio and FK_Piso, so their order in
        ' the call differs from the column order checked here.
        Assert.Equal(New Object() {1.2, 0.6, 0.75, 11, 21, 31}, New Object() {lido.Comprimento, lido.Largura, lido.Altura, lido.FK_Edificio, lido.FK_Piso, lido.FK_Sala})
        Assert.False(lido.DataAmortizTotalHasValue)
        Assert.Equal("Mesa", Svc.CarregaInventarioPorPk(mesa.Pk_Inventario).Designacao)

        ' The save creates a write-off row together with the item. It exists, so IsNew is false,
        ' even though nothing was written off, and its code is 0.
        Dim abate = Svc.CarregaInventarioAbate(mesa.Pk_Inventario)
        Assert.False(abate.IsNew)
        Assert.Equal(0, abate.Fk_CodAbate)
        ' The acquisition row takes value 250, acquisition code 3 and expense type 2 from the
        ' trailing arguments of GravaInventario.
        Dim aquisicao = Svc.CarregaInventarioAquisicao(mesa.Pk_Inventario)
        Assert.Equal(250.0, aquisicao.Valor)
        Assert.Equal(3, aquisicao.Fk_CodAquisicao)
        Assert.Equal(2, aquisicao.Fk_TipoDespesaAquisicao)
        ' The amortization row copies rate 12.5 and useful life 8 from the classification, and the
        ' date and type "Aquisição" from the item.
        Dim amort = Amortizacao(mesa.Pk_Inventario)
        Assert.Equal(12.5, amort.Taxa)
        Assert.Equal(8, amort.VidaUtil)
        Assert.Equal(New Date(2023, 3, 15), amort.Data)
        Assert.Equal("Aquisição", amort.Tipo)

        ' The result is the highest number, 7, not the number of items.
        Assert.Equal(7, Svc.CarregaUltimoNumEventario())
        ' Items are listed by inventory number, highest first.
        Assert.Equal({7, 5}, Svc.CarregaInventario().Select(Function(i) i.NumInventario))
        ' With items 5 and 7 stored, argument 6 returns only item 5.
        Assert.Equal({5}, Svc.ListaInventarios(6).Select(Function(i) i.NumInventario))
    End Sub

    <Fact>
    Public Sub J8_GravaInventarioAquisicao_UpdatesTheItemsAcquisitionAndAmortization()
        Dim cls = GravaClassificacao("43101001", "Mobiliário", 12.5, 8)
        Dim mesa = GravaItem(5, "Mesa", New Date(2023, 3, 15), 250.0, cls.Pk_ClassificacaoInventario)
        ' The classification changes after the item was created; the acquisition save picks it up.
        cls.TaxaAmortizacao = 20 : cls.VidaUtil = 5 : cls.Save()

        ' Key 0 with the item's key: acquisition code 4, value 900, 12 rents, start and end dates,
        ' purchase option True.
        Svc.GravaInventarioAquisicao(0, mesa.Pk_Inventario, 4, 1, 900.0, 1000.0, 12, New Date(2023, 1, 1), New Date(2023, 12, 31), 75.0, 100.0, True)

        Dim a = Svc.CarregaInventarioAquisicao(mesa.Pk_Inventario)
        Assert.Equal(900.0, a.Valor)
        Assert.Equal(4, a.Fk_CodAquisicao)
        Assert.Equal(12, a.NumeroRendas)
        Assert.Equal(New Date(2023, 12, 31), a.DataTermo)
        Assert.True(a.OpcaoCompra)
        ' Pk argument 0 still updates the row GravaInventario created: it is found by item.
        Assert.Equal(1, Linhas(I_InventarioAquisicao.Schema))
        ' The amortization row now shows rate 20, useful life 5 and code 4. The acquisition save
        ' rewrote it from the current classification and the new acquisition code.
        Dim amort = Amortizacao(mesa.Pk_Inventario)
        Assert.Equal(20.0, amort.Taxa)
        Assert.Equal(5, amort.VidaUtil)
        Assert.Equal(4, amort.Fk_CodAquisicao)
    End Sub

    ' ---------------------------------------------------------------- rules: configuration and years

    <Fact>
    Public Sub Configuracoes_FewerThanFiveCOsKeepTheStoredRest()
        ' The first save, with key 0, creates the configuration with all five COs. The second
        ' save, with key 1, updates that row.
        Svc.GravaConfiguracoes(0, "Escola", "1", "", "", 0, 0, "", "", "", "", "tester", {"a1", "a2", "a3", "a4", "a5"}, "", 2024, "")
        Svc.GravaConfiguracoes(1, "Escola", "1", "", "", 0, 0, "", "", "", "", "tester", {"b1", "b2"}, "", 2024, "")

        Dim conf = Svc.DaConfiguracao()
        ' The two-entry array overwrote only CO1 and CO2. CO3 to CO5 keep their first values.
        Assert.Equal({"b1", "b2", "a3", "a4", "a5"}, {conf.CO1, conf.CO2, conf.CO3, conf.CO4, conf.CO5})
    End Sub

    <Fact>
    Public Sub GravaAno_LogsOnlyChangesToExistingYears()
        Svc.GravaAno(0, 2023, False, "tester")
        ' Inserting a year writes no log row.
        Assert.Equal(0, Linhas(I_AnoLog.Schema))

        Dim pk = Svc.CarregaAnosExistentes().Single().Pk_Ano
        ' Updating the year with locked = True writes a log row keyed by YearId, marked Encerrado,
        ' and locks the year itself.
        Svc.GravaAno(pk, 2023, True, "tester")

        Dim log As New I_AnoLog(I_AnoLog.Columns.YearId, pk)
        Assert.False(log.IsNew)
        Assert.True(log.Encerrado)
        Assert.True(Svc.CarregaAno(pk).Bloqueado)
    End Sub

    <Fact>
    Public Sub InsereAno_OnNoYearsInsertsNothing()
        ' With no year stored there is nothing to follow, so no row is added.
        Svc.InsereAno()
        Assert.Empty(Svc.CarregaAnosExistentes())
    End Sub

    <Fact>
    Public Sub GravaAnoEFechaOAntigo_AddsNextYearMakesItActiveAndLocksTheOldOneInTheClosingUsersName()
        ' An empty CO array is accepted when the configuration is first created.
        Svc.GravaConfiguracoes(0, "Escola", "1", "", "", 0, 0, "", "", "", "", "tester", {}, "", 2023, "")
        Svc.GravaAno(0, 2023, False, "tester")
        Dim antigo = Svc.CarregaAnosExistentes().Single()

        ' The second argument identifies the closing user; it ends up as the text "1" in the old
        ' year's ModifiedBy.
        Svc.GravaAnoEFechaOAntigo(antigo.Pk_Ano, 1)

        Dim ativo = Svc.CarregaAnoSelecionado()
        Assert.Equal(2024, ativo.Ano)
        Assert.NotEqual(antigo.Pk_Ano, ativo.Pk_Ano)
        Dim fechado = Svc.CarregaAno(antigo.Pk_Ano)
        Assert.True(fechado.Bloqueado)
        Assert.Equal("1", fechado.ModifiedBy)
    End Sub

    ' ---------------------------------------------------------------- rules: suppliers, locations, responsible people

    <Fact>
    Public Sub ValidaNIF_ChecksOnlyThatTheNifIsUnusedInItsOwnTable()
        ' Each NIF is stored in only one table, so the checks below can show that the lookup never
        ' crosses tables.
        Svc.GravaFornecedor(0, "Móveis Alfa", "501234567", "tester")
        Svc.GravaResponsavel(0, "Rui Pinto", "123456789", "tester")

        ' Already used in the same table: refused.
        Assert.False(Svc.ValidaNIFFornecedor("501234567"))
        Assert.False(Svc.ValidaNIFResponsavel("123456789"))
        ' Used only in the other table: accepted.
        Assert.True(Svc.ValidaNIFFornecedor("123456789"))
        Assert.True(Svc.ValidaNIFResponsavel("501234567"))
        ' No format or check-digit test and no trimming: an invalid or empty NIF is accepted while unused.
        Assert.True(Svc.ValidaNIFFornecedor("123"))
        Assert.True(Svc.ValidaNIFResponsavel(""))
        ' A leading space makes a different string under SQL Server comparison, so this NIF counts
        ' as unused.
        Assert.True(Svc.ValidaNIFFornecedor(" 501234567"))
    End Sub

    <Fact>
    Public Sub TextColumns_CompareAsSqlServer_IgnoringCaseAndTrailingSpacesWithAccentsBesideTheirLetter()
        Svc.GravaFornecedor(0, "Zeta Lda", "987654321", "tester")
        Svc.GravaFornecedor(0, "Óptica Lda", "501234567", "tester")
        Svc.GravaFornecedor(0, "eurofornece", "502345678", "tester")
        Svc.SaveEdificio(0, "Bloco A", 0, "tester")

        ' The order e, Ó, Z shows that case is ignored and that Ó sorts beside O rather than after
        ' Z.
        Assert.Equal({"eurofornece", "Óptica Lda", "Zeta Lda"}, Svc.CarregaFornecedor().Select(Function(f) f.Nome))
        Assert.True(Svc.VerificaEdificioExiste("BLOCO A"))
        ' The trailing space is ignored by SQL Server's equality, so the stored NIF is found and
        ' refused. A leading space is not ignored.
        Assert.False(Svc.ValidaNIFFornecedor("987654321 "))
    End Sub

    <Fact>
    Public Sub GravaLocal_SaveWithoutAUserStampsCreatedAndModified()
        Svc.GravaLocal(0, "Sala 12", 0)

        Dim sala = Svc.CarregaLocal().Single()
        ' Both stamps are set on insert, although no user is passed.
        Assert.Equal(Date.Today, sala.CreatedOn.Date)
        Assert.Equal(Date.Today, sala.ModifiedOn.Date)
    End Sub

    <Fact>
    Public Sub DeletionGuards_RefuseWhatIsStillInUse()
        Svc.GravaResponsavel(0, "Rui Pinto", "111111111", "tester")
        Svc.GravaResponsavel(0, "Ana Lopes", "222222222", "tester")
        Dim resp = Svc.CarregaResponsavel()
        ' Sorted by name, index 0 is the person saved second. That person has no location, while
        ' the other holds both.
        Dim ana = resp(0).Pk_Responsavel, rui = resp(1).Pk_Responsavel
        Svc.GravaLocal(0, "Sala 12", rui)
        Svc.GravaLocal(0, "Biblioteca", rui)
        Dim locais = Svc.CarregaLocal()
        ' By designation order, index 0 is "Biblioteca". Only the room is used by an item, as is
        ' the first supplier.
        Dim biblioteca = locais(0).Pk_Local, sala = locais(1).Pk_Local
        Svc.GravaFornecedor(0, "Móveis Alfa", "501234567", "tester")
        Svc.GravaFornecedor(0, "Papelaria Beta", "502345678", "tester")
        Dim forn = Svc.CarregaFornecedor()
        Dim alfa = forn(0).Pk_Fornecedor, beta = forn(1).Pk_Fornecedor
        GravaItem(1, "Mesa", New Date(2023, 1, 1), 10.0, fkLocal:=sala, fkFornecedor:=alfa)

        ' For these guards, True means the row may be deleted.
        Assert.False(Svc.VerificaSepodeApagarFornecedor(alfa))
        Assert.True(Svc.VerificaSepodeApagarFornecedor(beta))
        Assert.False(Svc.VerificaSePodeApagarLocal(sala))
        Assert.True(Svc.VerificaSePodeApagarLocal(biblioteca))
        ' True here means "in use by a location".
        Assert.True(Svc.VerificaResponsavelNaLocal(rui))
        Assert.False(Svc.VerificaResponsavelNaLocal(ana))
    End Sub

    <Fact>
    Public Sub ListarLocaisComResponsavel_LeavesOutLocationsWithoutAResponsibleRow()
        Svc.GravaResponsavel(0, "Rui Pinto", "111111111", "tester")
        Svc.GravaLocal(0, "Sala 12", Svc.CarregaResponsavel().Single().Pk_Responsavel)
        ' Responsible key 0 matches no row, so the join drops this location.
        Svc.GravaLocal(0, "Arrecadação", 0)

        Assert.Equal({"Sala 12"}, Svc.ListarLocaisComResponsavel().Select(Function(l) l.NomeLocal))
    End Sub

    ' ---------------------------------------------------------------- rules: inventory items

    <Fact>
    Public Sub GravaInventario_TakenNumberIsRefusedButTheSameRecordKeepsIt()
        Dim mesa = GravaItem(5, "Mesa", New Date(2023, 1, 1), 10.0)

        ' The second save with number 5 and key 0 returns Nothing, and GravaItem turns the message
        ' into this exception.
        Dim erro = Assert.Throws(Of InvalidOperationException)(Sub() GravaItem(5, "Cadeira", New Date(2023, 1, 1), 20.0))
        Assert.Equal("Este número de Inventário já Existe", erro.Message)
        ' All four tables still hold only the first item's rows, so the refused save left nothing
        ' behind.
        Assert.Equal(1, Linhas(I_Inventario.Schema))
        Assert.Equal(1, Linhas(I_InventarioAquisicao.Schema))
        Assert.Equal(1, Linhas(I_InventarioAbate.Schema))
        Assert.Equal(1, Linhas(I_AmortizacaoInventario.Schema))

        ' The same number passed with the item's own key is an update, not a clash.
        GravaItem(5, "Mesa grande", New Date(2023, 1, 1), 10.0, pk:=mesa.Pk_Inventario)
        Assert.Equal("Mesa grande", Svc.CarregaInventarioPorNumInv(5).Designacao)
        Assert.Equal(1, Linhas(I_Inventario.Schema))

        ' ExisteNumInventario ignores the record whose key is passed. Key 0 checks against every
        ' item.
        Assert.True(Svc.ExisteNumInventario(5, 0))
        Assert.False(Svc.ExisteNumInventario(5, mesa.Pk_Inventario))
        Assert.False(Svc.ExisteNumInventario(6, 0))
        ' VerificaSePodeCriarCodigoInventario is the reverse check for a new item: True only while
        ' the number is unused.
        Assert.False(Svc.VerificaSePodeCriarCodigoInventario(5))
        Assert.True(Svc.VerificaSePodeCriarCodigoInventario(6))
    End Sub

    <Fact>
    Public Sub GravaInventario_SavingAgainLeavesTheChildRowsAsTheyWere()
        Dim mesa = GravaItem(5, "Mesa", New Date(2023, 1, 1), 10.0, fkCodAquisicao:=1)

        ' The resave changes the value to 99 and the acquisition code to 2, yet neither reaches
        ' the child rows.
        GravaItem(5, "Mesa", New Date(2023, 1, 1), 99.0, fkCodAquisicao:=2, pk:=mesa.Pk_Inventario)

        Dim a = Svc.CarregaInventarioAquisicao(mesa.Pk_Inventario)
        ' The acquisition row is written only on the first save; later changes go through
        ' GravaInventarioAquisicao, as J8 shows.
        Assert.Equal(10.0, a.Valor)
        Assert.Equal(1, a.Fk_CodAquisicao)
        Assert.Equal(1, Linhas(I_InventarioAquisicao.Schema))
        Assert.Equal(1, Linhas(I_InventarioAbate.Schema))
        Assert.Equal(1, Linhas(I_AmortizacaoInventario.Schema))
    End Sub

    <Fact>
    Public Sub ApagarInventario_DeletesTheItemWithItsRowsOnly()
        Dim mesa = GravaItem(5, "Mesa", New Date(2023, 1, 1), 10.0)
        Dim cadeira = GravaItem(6, "Cadeira", New Date(2023, 1, 1), 20.0)

        ' Deletion removes the item together with its acquisition, write-off and amortization
        ' rows.
        Svc.ApagarInventario(mesa.Pk_Inventario)

        Assert.True(Svc.CarregaInventarioPorPk(mesa.Pk_Inventario).IsNew)
        Assert.True(Svc.CarregaInventarioAquisicao(mesa.Pk_Inventario).IsNew)
        Assert.True(Svc.CarregaInventarioAbate(mesa.Pk_Inventario).IsNew)
        Assert.True(Amortizacao(mesa.Pk_Inventario).IsNew)
        Assert.Equal(20.0, Svc.CarregaInventarioAquisicao(cadeira.Pk_Inventario).Valor)
        ' The one remaining amortization row is the second item's, so only the deleted item's rows
        ' went.
        Assert.Equal(1, Linhas(I_AmortizacaoInventario.Schema))
    End Sub

End Class
