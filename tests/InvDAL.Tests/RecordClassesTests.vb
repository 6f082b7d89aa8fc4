Imports InvDAL.DAL
Imports InvDAL.AcessoMenusAlunos

''' <summary>J40: the record classes and their collections.</summary>
Public Class RecordClassesTests
    Inherits FreshDatabase

    ''' <summary>
    ''' Takes one record through insert, load by key, update and delete; reading the key from
    ''' etiqueta after Save shows that the first Save fills PK_ConfigEtiquetas.
    ''' </summary>
    <Fact>
    Public Sub J40_RecordClass_SavesLoadsByKeyAndDeletes()
        Dim etiqueta As New I_ConfigEtiquetas()
        etiqueta.Colunas = 3
        etiqueta.Altura = 38.1
        etiqueta.ComLegenda = True
        etiqueta.Save("tester")

        ' The key constructor loads the stored row, and IsNew False is how a caller tells a found
        ' row from an empty record.
        Dim lida As New I_ConfigEtiquetas(etiqueta.PK_ConfigEtiquetas)
        Assert.False(lida.IsNew)
        Assert.Equal(3, lida.Colunas)
        Assert.Equal(38.1, lida.Altura)
        Assert.True(lida.ComLegenda)
        ' MarginLeft was never set, so its HasValue flag stays False after the round trip instead
        ' of turning into zero.
        Assert.False(lida.MarginLeftHasValue)
        Assert.Equal("tester", lida.CreatedBy)

        lida.Colunas = 4
        lida.Save("outro")
        ' A fresh instance reads the database, so this proves the second Save wrote the change.
        Assert.Equal(4, New I_ConfigEtiquetas(etiqueta.PK_ConfigEtiquetas).Colunas)

        I_ConfigEtiquetas.Delete(etiqueta.PK_ConfigEtiquetas)
        ' Loading a deleted key does not throw; it yields a record that reports IsNew.
        Assert.True(New I_ConfigEtiquetas(etiqueta.PK_ConfigEtiquetas).IsNew)
    End Sub

    <Fact>
    Public Sub SharedInsertAndUpdate_WriteTheRowWithTheGivenValues()
        Dim criado As New Date(2015, 3, 2)
        I_Local.Insert("Sala A", 7, criado, criado, "tester", "tester")
        ' Single fails unless exactly one row exists, so it also checks that Insert wrote just one
        ' row.
        Dim pk = New I_LocalCollection().Load().Single().Pk_Local

        I_Local.Update(pk, "Sala B", 8, criado, criado, "outro", "outro")

        Dim local = New I_LocalCollection().Load().Single()
        Assert.Equal(pk, local.Pk_Local)
        Assert.Equal("Sala B", local.Designacao)
        Assert.Equal(8, local.Fk_Responsavel)
        ' Update overwrites CreatedBy with what it is given.
        Assert.Equal("outro", local.CreatedBy)
    End Sub

    <Fact>
    Public Sub Collection_LoadsWhereInOrderAndBatchSaves()
        ' Three places belong to 7 and one to 8, so the load below must both filter and order.
        For Each par In {Tuple.Create("Sala A", 7), Tuple.Create("Sala C", 7), Tuple.Create("Sala B", 8), Tuple.Create("Sala D", 7)}
            Dim local As New I_Local()
            local.Designacao = par.Item1
            local.Fk_Responsavel = par.Item2
            local.Save()
        Next

        ' Where and OrderByDesc only add conditions and Load runs the query, giving D, C, A and
        ' leaving Sala B out.
        Dim locais = New I_LocalCollection().Where(I_Local.Columns.Fk_Responsavel, 7).OrderByDesc(I_Local.Columns.Designacao).Load()
        Assert.Equal({"Sala D", "Sala C", "Sala A"}, locais.Select(Function(l) l.Designacao).ToArray())

        For Each local In locais
            local.Fk_Responsavel = 9
        Next
        ' BatchSave writes all three changed records, and the counts below show Sala B still
        ' belongs to 8.
        locais.BatchSave()

        Assert.Equal(3, New I_LocalCollection().Where(I_Local.Columns.Fk_Responsavel, 9).Load().Count)
        Assert.Equal("Sala B", New I_LocalCollection().Where(I_Local.Columns.Fk_Responsavel, 8).Load().Single().Designacao)
    End Sub

    <Fact>
    Public Sub Filter_KeepsTheRecordsThatMatchTheWhereAndDropsTheOthers()
        Dim etiquetas As New I_ConfigEtiquetasCollection()
        etiquetas.Add(New I_ConfigEtiquetas() With {.Colunas = 2, .CreatedBy = "tester"})
        etiquetas.Add(New I_ConfigEtiquetas() With {.Colunas = 3, .CreatedBy = "tester"})
        ' A record without CreatedBy holds Nothing there, and it is dropped.
        etiquetas.Add(New I_ConfigEtiquetas() With {.Colunas = 3})

        ' Both Where conditions must hold: the first record fails on Colunas and the third on
        ' CreatedBy, so only the second is left.
        Dim filtradas = etiquetas.Where(I_ConfigEtiquetas.Columns.Colunas, 3).Where(I_ConfigEtiquetas.Columns.CreatedBy, "tester").Filter()

        ' Filter removes the other records from the collection itself and returns that same
        ' instance, not a copy.
        Assert.Same(etiquetas, filtradas)
        Assert.Equal(3, filtradas.Single().Colunas)
    End Sub

End Class

''' <summary>J41: what a profile may do in one menu entry.</summary>
Public Class ConfiguracaoDeAcessoTests

    Private Shared Function Acesso(criar As Boolean, editar As Boolean, apagar As Boolean, soLeitura As Boolean) As configuracaodeAcesso
        Return New configuracaodeAcesso(12, "Inventário", 1, "Património", "Secretaria", criar, editar, apagar, soLeitura, "INV01")
    End Function

    <Fact>
    Public Sub J41_ConfiguracaoDeAcesso_DerivesVisibilityFullAccessAndSaving()
        ' AcessoTotal needs create, edit and delete together; dropping delete in the last case
        ' turns it off.
        Dim total = Acesso(True, True, True, False)
        Assert.True(total.Visivel)
        Assert.True(total.AcessoTotal)
        Assert.True(total.Gravar)

        ' Read-only alone makes the entry visible, but saving stays off.
        Dim leitura = Acesso(False, False, False, True)
        Assert.True(leitura.Visivel)
        Assert.False(leitura.AcessoTotal)
        Assert.False(leitura.Gravar)

        Dim nenhum = Acesso(False, False, False, False)
        Assert.False(nenhum.Visivel)

        ' Delete alone shows the entry but neither saves nor counts as full access.
        Dim soApagar = Acesso(False, False, True, False)
        Assert.True(soApagar.Visivel)
        Assert.False(soApagar.Gravar)
        Assert.False(soApagar.AcessoTotal)

        Dim criarEditar = Acesso(True, True, False, False)
        Assert.True(criarEditar.Gravar)
        Assert.False(criarEditar.AcessoTotal)

        ' Derived on every read, so a later change counts.
        soApagar.PEditar = True
        Assert.True(soApagar.Gravar)
    End Sub

End Class
