Imports InvDAL.DAL

''' <summary>
''' InventarioService on places and their yearly checks: buildings, floors and rooms, entities,
''' and the physical checks of the items in them (J16, J17, J20).
''' </summary>
Public Class InventarioServiceLocationsTests
    Inherits FreshDatabase

    ''' <summary>
    ''' Each test gets its own service object, because xUnit creates a new class instance per test.
    ''' </summary>
    Private ReadOnly svc As New InventarioService()

    ''' <summary>
    ''' One check entry held as JSON text: item number 7, confirmed, with a description. J20 relies
    ''' on it to find item 7 as checked.
    ''' </summary>
    Private Const Verificado As String = "[{""NumInv"":7,""Conf"":true,""Desc"":""Mesa""}]"

    ' ---------- J16 buildings, floors, rooms ----------

    <Fact>
    Public Sub J16_SaveEdificioPisoSala_BuildsAPlaceReadsItBackAndDeletesItWhole()
        ' A key of 0 creates a new row, and the returned object carries the new key. The third
        ' argument is the entity key, and no entity is used here.
        Dim ed = svc.SaveEdificio(0, "Bloco A", 0, "ana")
        Dim piso = svc.SavePiso(0, "Piso 1", ed.PK_Edificio, "ana")
        Dim sala = svc.SaveSala(0, "Sala 3", piso.PK_Piso, "ana")
        ' A second building with its own floor. These rows must survive the whole delete below.
        Dim outro = svc.SaveEdificio(0, "Bloco B", 0, "ana")
        svc.SavePiso(0, "Piso B1", outro.PK_Edificio, "ana")

        ' Saving with an existing key renames that row instead of adding one. The name is then
        ' read back by its key.
        svc.SaveEdificio(ed.PK_Edificio, "Bloco A1", 0, "ana")
        Assert.Equal("Bloco A1", svc.DevolveNomeEdificio(ed.PK_Edificio))
        Assert.Equal("Piso 1", svc.DevolveNomePiso(piso.PK_Piso))
        Assert.Equal("Sala 3", svc.DevolveNomeSala(sala.PK_Sala))
        ' The floor and room lists are filtered by their parent's key, so Piso B1 of the other
        ' building stays out.
        Assert.Equal({"Piso 1"}, svc.CarregaPisoEdificio(ed.PK_Edificio).Select(Function(p) p.Descricao))
        Assert.Equal({"Sala 3"}, svc.CarregaSalaPiso(piso.PK_Piso).Select(Function(s) s.Descricao))
        ' The existence checks look rows up by their description text.
        Assert.True(svc.VerificaEdificioExiste("Bloco B"))
        Assert.True(svc.VerificaSalaExiste("Sala 3"))
        Assert.False(svc.VerificaPisoExiste("Piso 9"))

        ' The building is removed together with its floor and room, while the other building and
        ' its floor remain.
        svc.DeleteEdificioTotal(ed.PK_Edificio)

        Assert.Equal({"Bloco B"}, svc.CarregaEdificios().Select(Function(e) e.Descricao))
        Assert.Equal({"Piso B1"}, svc.CarregaPiso().Select(Function(p) p.Descricao))
        Assert.Empty(svc.CarregaSala())
    End Sub

    <Fact>
    Public Sub PodeApagarPlace_RefusedWhenAnItemOrACheckUsesIt_TheCheckMessageFirst()
        Dim ed = svc.SaveEdificio(0, "Bloco A", 0, "ana")
        Dim piso = svc.SavePiso(0, "Piso 1", ed.PK_Edificio, "ana")
        Dim sala = svc.SaveSala(0, "Sala 3", piso.PK_Piso, "ana")
        ' The message starts as Nothing, and the guard sets it to an empty string when it allows
        ' the delete.
        Dim msg As String = Nothing

        Assert.True(svc.PodeApagarSala(sala.PK_Sala, msg))
        Assert.Equal("", msg)

        ' The item is linked to the building and the floor but not to the room. So the floor is
        ' refused while the room stays deletable.
        Dim item = GravaItem(1, "Mesa", New Date(2023, 1, 1), 10)
        item.FK_Edificio = ed.PK_Edificio
        item.FK_Piso = piso.PK_Piso
        item.Save()
        Assert.False(svc.PodeApagarPiso(piso.PK_Piso, msg))
        Assert.Equal("Não pode remover este Piso porque está referenciado em outros bens", msg)
        Assert.True(svc.PodeApagarSala(sala.PK_Sala, msg))

        ' This check log references the building, floor and room for year 2023. The building
        ' already holds an item as well, and the check message is the one returned for it.
        svc.SaveConferenciaLog(0, 2023, 0, ed.PK_Edificio, piso.PK_Piso, sala.PK_Sala, "Bloco A", Verificado, "ana")
        Assert.False(svc.PodeApagarEdificio(ed.PK_Edificio, msg))
        Assert.Equal("Não pode remover este Edifício porque está referenciado nas Conferências de bens", msg)
        ' The room, which no item uses, is now refused only because the check references it.
        Assert.False(svc.PodeApagarSala(sala.PK_Sala, msg))
    End Sub

    ' ---------- J17 entities ----------

    <Fact>
    Public Sub J17_SaveEntidade_SavesRenamesAndDeletesAnEntityNoBuildingUses()
        ' The arguments are the name and then the abbreviation.
        Dim ent = svc.SaveEntidade(0, "Escola", "ESC", "ana")
        svc.SaveEntidade(ent.PK_Entidade, "Escola Secundária", "ES", "ana")

        ' The rename updated the same row, so exactly one entity exists.
        Dim lida = Assert.Single(svc.CarregaEntidades())
        Assert.Equal("Escola Secundária", lida.NomeEntidade)
        Assert.Equal("ES", svc.CarregaEntidadePorPk(ent.PK_Entidade).Abreviatura)

        Dim msg As String = Nothing
        ' A building saved with the entity's key is enough to block deleting the entity.
        Dim ed = svc.SaveEdificio(0, "Bloco A", ent.PK_Entidade, "ana")
        Assert.False(svc.PodeApagarEntidade(ent.PK_Entidade, msg))
        Assert.Equal("Não pode remover esta Entidade porque está referenciada em vários Edifícios", msg)

        ' DeleteEdificio removes the single building, after which the entity may be deleted.
        svc.DeleteEdificio(ed.PK_Edificio)
        Assert.True(svc.PodeApagarEntidade(ent.PK_Entidade, msg))
        svc.ApagarEntidade(ent.PK_Entidade)
        Assert.Empty(svc.CarregaEntidades())
    End Sub

    ' ---------- J20 physical checks ----------

    <Fact>
    Public Sub J20_ConferenciaLog_SavedFoundLockedAndItsErrorCorrected()
        ' The log is saved for year 2023 under the keys 1, 2, 3 and 4. The lookup finds it again
        ' by those same five values.
        Dim conf = svc.SaveConferenciaLog(0, 2023, 1, 2, 3, 4, "Bloco A - Piso 1", Verificado, "ana")
        Assert.Equal(conf.PK_ConferenciasLog, svc.CarregaConferenciaLog(2023, 1, 2, 3, 4).PK_ConferenciasLog)

        ' A new log starts unlocked. TrancarConferenciaLog with True locks it.
        Assert.False(svc.EstaTrancadoConferenciaLog(conf.PK_ConferenciasLog))
        svc.TrancarConferenciaLog(conf.PK_ConferenciasLog, True, "ana")
        Assert.True(svc.EstaTrancadoConferenciaLog(conf.PK_ConferenciasLog))

        Dim ano As Integer = 0
        ' Item 7 is confirmed in the 2023 log's JSON, and the check's year is returned through the
        ' ano argument.
        Assert.True(svc.BemFoiConferido(7, ano))
        Assert.Equal(2023, ano)

        Dim item = GravaItem(7, "Mesa", New Date(2023, 1, 1), 10)
        ' Records a wrong-place error for item 7 against that log, which the 2023 error list then
        ' shows.
        svc.SaveErrosConferenciaLog(0, 2023, 1, 2, 3, 4, "Mesa", conf.PK_ConferenciasLog, "Fora do lugar", 7, item.Pk_Inventario, "ana")
        Dim erro = Assert.Single(svc.CarregaErrosConferenciaLog(2023))
        Assert.Equal(7, erro.NumInventario)

        ' The item is moved to building 2, floor 3 and room 4. The error is cleared, as the empty
        ' list on the last line shows.
        Assert.True(svc.CorrigirLocalInventario(erro.Id, item.Pk_Inventario, 2, 3, 4))
        Dim corrigido = svc.CarregaInventarioPorPk(item.Pk_Inventario)
        Assert.Equal({2, 3, 4}, {corrigido.FK_Edificio, corrigido.FK_Piso, corrigido.FK_Sala})
        Assert.Empty(svc.CarregaErrosConferenciaLog(2023))
    End Sub

    <Fact>
    Public Sub TrancarConferenciasPorAno_LocksTheYearOrAllButIt_LeavingAnUnsetLockAlone()
        ' Three logs are saved. The second never has its lock set, and the third belongs to 2024.
        Dim aberta = svc.SaveConferenciaLog(0, 2023, 0, 1, 0, 0, "A", "[]", "ana").PK_ConferenciasLog
        Dim semEstado = svc.SaveConferenciaLog(0, 2023, 0, 2, 0, 0, "B", "[]", "ana").PK_ConferenciasLog
        Dim antiga = svc.SaveConferenciaLog(0, 2024, 0, 1, 0, 0, "A", "[]", "ana").PK_ConferenciasLog
        ' Both logs are explicitly unlocked with False, so their lock values are set rather than
        ' left empty.
        svc.TrancarConferenciaLog(aberta, False, "ana")
        svc.TrancarConferenciaLog(antiga, False, "ana")

        ' The lock is applied per calendar year, so the 2024 log stays unlocked.
        svc.TrancarConferenciaLogAnoCivil(2023)
        Assert.True(svc.EstaTrancadoConferenciaLog(aberta))
        Assert.False(svc.EstaTrancadoConferenciaLog(semEstado)) ' NULL <> 1 is not true
        Assert.False(svc.EstaTrancadoConferenciaLog(antiga))

        ' Every year except 2023 is locked, which locks the 2024 log. A key with no log reads as
        ' unlocked.
        svc.TrancarTodasConferenciaLogExcepto(2023)
        Assert.True(svc.EstaTrancadoConferenciaLog(antiga))
        Assert.False(svc.EstaTrancadoConferenciaLog(999))
    End Sub

    <Fact>
    Public Sub BemFoiConferido_CountsOnlyAConfirmedItem()
        ' Item 7 is listed but not confirmed, and item 8 is confirmed. Both entries sit in one
        ' 2022 log.
        svc.SaveConferenciaLog(0, 2022, 0, 1, 0, 0, "A", "[{""NumInv"":7,""Conf"":false},{""NumInv"":8,""Conf"":true}]", "ana")
        Dim ano As Integer = 0

        ' An unconfirmed item gives False, but its check year is still returned.
        Assert.False(svc.BemFoiConferido(7, ano))
        Assert.Equal(2022, ano)
        Assert.True(svc.BemFoiConferido(8, ano))
        ' Item 9 appears in no log, so the answer is False.
        Assert.False(svc.BemFoiConferido(9, ano))
    End Sub

End Class
