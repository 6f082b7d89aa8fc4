Imports InvDAL.DAL
Imports InvDAL.Dto

''' <summary>
''' InventarioService on dates and closed years: moving the date of identical items, and the
''' guards that read a year's lock (J19, J21).
''' </summary>
Public Class InventarioServiceDatesAndLocksTests
    Inherits FreshDatabase

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test works through its own
    ''' service object.
    ''' </summary>
    Private ReadOnly svc As New InventarioService()

    ' The item as the identical-items lookup receives it, from the fields GravaItem stores.
    Private Shared Function Igual(item As I_Inventario) As DTOInventario
        ' Copies the key, number, date, name and classification key from the stored item, and
        ' passes its Designacao as Classificacao. The six text fields that are not taken from the
        ' item are set to empty strings rather than left as Nothing.
        Return New DTOInventario With {
            .Pk_Inventario = item.Pk_Inventario, .NumInventario = item.NumInventario, .Data = item.Data,
            .Classificacao = item.Designacao, .Nome = item.Nome, .Fk_ClassificacaoInventario = item.Fk_ClassificacaoInventario,
            .Ceconomica = "", .Cfuncional = "", .Cpatrimonial = "", .Cor = "", .Modelo = "", .RefMarca = ""}
    End Function

    ''' <summary>
    ''' Reloads the item by its primary key, so the asserts see the date the database holds rather
    ''' than the date still in the object that was passed in.
    ''' </summary>
    Private Function DataDe(item As I_Inventario) As Date
        Return svc.CarregaInventarioPorPk(item.Pk_Inventario).Data
    End Function

    ' ---------- J19 date of identical items ----------

    <Fact>
    Public Sub J19_AtualizaDataInventariosIguais_MovesEveryIdenticalItemAndItsAmortizationDate()
        ' Items a and b share name, date and value. The third item differs only in its name, so it
        ' is the control that must keep its date.
        Dim a = GravaItem(1, "Mesa", New Date(2023, 5, 10), 100)
        Dim b = GravaItem(2, "Mesa", New Date(2023, 5, 10), 100)
        Dim outra = GravaItem(3, "Cadeira", New Date(2023, 5, 10), 100)
        Dim erros As String = ""

        ' The count and the list agree on two items. The list is compared as a sequence, so it
        ' must come back ordered by number: 1, then 2.
        Assert.Equal(2, svc.DevTotalInventariosIguais(Igual(a)))
        Assert.Equal({1, 2}, svc.DevListaInventariosIguais(Igual(a)).Select(Function(d) d.NumInventario))

        ' The new date is passed as yyyy-MM-dd text. A True result together with an empty error
        ' text means every identical item was moved.
        Assert.True(svc.AtualizaDataInventariosIguais(Igual(a), "2024-03-01", "ana", erros))

        Assert.Equal("", erros)
        Assert.Equal(New Date(2024, 3, 1), DataDe(a))
        Assert.Equal(New Date(2024, 3, 1), DataDe(b))
        Assert.Equal(New Date(2023, 5, 10), DataDe(outra))
        ' The amortization row is found by its item key. It must carry the new date as well, so
        ' the date change reaches that row and not only the item.
        Assert.Equal(New Date(2024, 3, 1), New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, b.Pk_Inventario).Data)
    End Sub

    <Fact>
    Public Sub DateChange_RefusesItemsWithAlterationsOrAWriteOff_AndSkipsTheSameDate()
        ' All three items are identical. The next two calls give the second an alteration and the
        ' third a write-off, so that each is refused for its own reason.
        Dim livre = GravaItem(1, "Mesa", New Date(2023, 5, 10), 100)
        Dim alterado = GravaItem(2, "Mesa", New Date(2023, 5, 10), 100)
        Dim abatido = GravaItem(3, "Mesa", New Date(2023, 5, 10), 100)
        svc.GravaInventarioAlteracao(0, alterado.Pk_Inventario, 1, New Date(2023, 6, 1), 10, 8, 0.125, "ana")
        svc.GravaInventarioAbate(0, abatido.Pk_Inventario, 1, New Date(2023, 7, 1), 0, "", 0, "ana")
        ' The list is taken before any change and holds all three items, since both refusals below
        ' name an item from it.
        Dim iguais = svc.DevListaInventariosIguais(Igual(livre))
        Dim msg As String = ""

        ' The same date: nothing to change and no message.
        Assert.Empty(svc.ValidaLinhasParaAlterarData(iguais, "2023-05-10", msg))
        Assert.Equal("", msg)

        ' Only item 1 passes. The message gathers one refusal for each blocked item, naming it by
        ' its inventory number.
        Assert.Equal({1}, svc.ValidaLinhasParaAlterarData(iguais, "2024-03-01", msg).Select(Function(d) d.NumInventario))
        Assert.Contains("nº2 não foi alterado porque tem Alterações patrimoniais", msg)
        Assert.Contains("nº3 não foi alterado porque já foi abatido", msg)

        ' Some refused: the others still move, and the answer is False with the refusals.
        Dim erros As String = ""
        Assert.False(svc.AtualizaDataInventariosIguais(Igual(livre), "2024-03-01", "ana", erros))
        Assert.Equal(msg, erros)
        Assert.Equal(New Date(2024, 3, 1), DataDe(livre))
        Assert.Equal(New Date(2023, 5, 10), DataDe(alterado))

        ' The new date equals the item's own date, so the validation returns no rows and nothing
        ' is written. The same error variable is reused, and its old text is replaced by the count
        ' message rather than added to.
        Assert.False(svc.AtualizaDataInventariosIguais(Igual(abatido), "2023-05-10", "ana", erros))
        Assert.Equal("Foram Atualizados 0 Registos", erros)
    End Sub

    ' ---------- J21 locked-year guards ----------

    <Fact>
    Public Sub J21_AlterationInALockedYear_IsFlaggedAndMayNotBeDeleted()
        ' Year 2022 is saved as locked and 2023 as open. Both guards below read these two rows.
        svc.GravaAno(0, 2022, True, "ana")
        svc.GravaAno(0, 2023, False, "ana")
        Dim item = GravaItem(1, "Mesa", New Date(2022, 3, 1), 100)
        ' One alteration falls in each year: the first in locked 2022, the second in open 2023.
        svc.GravaInventarioAlteracao(0, item.Pk_Inventario, 1, New Date(2022, 6, 1), 10, 8, 0.125, "ana")
        svc.GravaInventarioAlteracao(0, item.Pk_Inventario, 1, New Date(2023, 6, 1), 20, 8, 0.125, "ana")
        ' Ordering by date puts the 2022 alteration at index 0 and the 2023 one at index 1.
        Dim alts = svc.CarregaInventarioAlteracao(item.Pk_Inventario).OrderBy(Function(a) a.Data).ToArray()

        ' The item's own date, 2022-03-01, falls in the locked year, so the whole item reads as
        ' locked.
        Assert.True(svc.EstaBloqueadoInv(item.Pk_Inventario))
        ' Only the alteration dated in 2022 is listed. The 2023 one stays editable.
        Assert.Equal({alts(0).Pk_InventarioAlteracao}, svc.GetIdsLinhasAlteracaobloqueadas(item.Pk_Inventario))
        Assert.False(svc.PodeApagarLinhaAlteracao(alts(0).Pk_InventarioAlteracao))
        Assert.True(svc.PodeApagarLinhaAlteracao(alts(1).Pk_InventarioAlteracao))
    End Sub

    <Fact>
    Public Sub YearLock_GuardsReadTheYearOfTheirDate_AMissingYearLocksOnlyAlterations()
        svc.GravaAno(0, 2022, True, "ana")
        svc.GravaAno(0, 2023, False, "ana")
        ' The item's date is in open 2023, but its write-off is dated 2022-12-31, in the locked
        ' year. The second item's date, 2030, has no year row at all.
        Dim item = GravaItem(1, "Mesa", New Date(2023, 3, 1), 100)
        Dim semAno = GravaItem(2, "Mesa", New Date(2030, 3, 1), 100)
        svc.GravaInventarioAbate(0, item.Pk_Inventario, 1, New Date(2022, 12, 31), 0, "", 0, "ana")
        svc.GravaInventarioAbate(0, semAno.Pk_Inventario, 1, New Date(2023, 1, 1), 0, "", 0, "ana")
        svc.GravaInventarioAlteracao(0, semAno.Pk_Inventario, 1, New Date(2030, 6, 1), 10, 8, 0.125, "ana")

        ' EstaBloqueadoInv reads the year of the item's own date, 2023, which is open.
        Assert.False(svc.EstaBloqueadoInv(item.Pk_Inventario))
        ' EstaBloqueadoParaAbate reads the year of the write-off date instead: 2022-12-31 falls in
        ' locked 2022.
        Assert.True(svc.EstaBloqueadoParaAbate(item.Pk_Inventario))
        ' This write-off is dated 2023-01-01, one day past the locked year, so it reads as open.
        Assert.False(svc.EstaBloqueadoParaAbate(semAno.Pk_Inventario))
        ' No row for 2030: the item is open, but its alteration there counts as locked.
        Assert.False(svc.EstaBloqueadoInv(semAno.Pk_Inventario))
        Assert.Single(svc.GetIdsLinhasAlteracaobloqueadas(semAno.Pk_Inventario))
        ' Unknown keys: not locked, nothing listed, deletable.
        Assert.False(svc.EstaBloqueadoInv(999))
        Assert.Empty(svc.GetIdsLinhasAlteracaobloqueadas(999))
        Assert.True(svc.PodeApagarLinhaAlteracao(999))

        ' After BloqueiaAnos the 2023 row reads as locked for both guards, so the two checks that
        ' were open above now turn to True.
        svc.BloqueiaAnos()
        Assert.True(svc.EstaBloqueadoInv(item.Pk_Inventario))
        Assert.True(svc.EstaBloqueadoParaAbate(semAno.Pk_Inventario))
    End Sub

End Class
