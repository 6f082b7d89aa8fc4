Imports InvDAL.DAL

''' <summary>
''' What the web application does with the library, in short: opens the year, records a supplier,
''' a responsible person, a location and two items with their acquisitions, then prints them and
''' the F001 and F002 maps.
''' </summary>
Module Program

    Sub Main()
        ' The steps run in dependency order: the year before the configuration that points at it,
        ' the reference records before the items that pass their keys, the responsible person
        ' before the location, and each item before its acquisition.
        Dim inv As New InventarioService()
        Dim ano As Integer = Date.Today.Year

        ' The current year and configuration row 1, which points at it.
        inv.GravaAno(0, ano)
        ' First() throws when CarregaAnosExistentes returns no rows, so the GravaAno call above
        ' has to have stored the year.
        Dim pkAno As Integer = inv.CarregaAnosExistentes().First().Pk_Ano
        inv.GravaConfiguracoes(1, "Escola Basica de Exemplo", "123456", "Director", "Coordenador", 100, pkAno,
                               "Rua da Escola", "210000000", "", "escola@example.org", "admin", {}, "", ano, "123456789")
        inv.AtivaAnoEntidade(pkAno)

        ' A SQL Server database gets these from its updates, which need SQL Server.
        Dim classe As New I_ClassificacaoInventario()
        ' Classificacao is Classe, Tipo and Bem joined: "431" & "01" & "001" gives "43101001".
        classe.Classe = "431" : classe.Tipo = "01" : classe.Bem = "001"
        classe.Classificacao = "43101001" : classe.Designacao = "Mobiliario"
        ' 12.5 is 100 / 8, so the rate and the useful life agree.
        classe.TaxaAmortizacao = 12.5 : classe.VidaUtil = 8
        ' These three records are saved here, before the loop passes their Pk_ values to
        ' GravaInventario and GravaInventarioAquisicao.
        classe.Save()
        Dim compra As New I_CodAquisicao()
        compra.Codigo = "01" : compra.Designacao = "Compra"
        compra.Save()
        Dim despesa As New I_TipoDespesaAquisicao()
        despesa.Descricao = "Aquisicao"
        despesa.Save()

        inv.GravaFornecedor(0, "Moveis Lda", "123456789", "admin")
        inv.GravaResponsavel(0, "Ana Silva", "123456789", "admin")
        ' Index 0 takes the first supplier and the first responsible person returned, not
        ' necessarily the ones written just above.
        Dim pkFornecedor As Integer = inv.CarregaFornecedor()(0).Pk_Fornecedor
        Dim pkResponsavel As Integer = inv.CarregaResponsavel()(0).Pk_Responsavel
        ' The location takes the responsible person's key, so GravaResponsavel has to come first.
        inv.GravaLocal(0, "Sala 1", pkResponsavel)
        Dim pkLocal As Integer = inv.CarregaLocal()(0).Pk_Local

        Dim itens = {New With {.Designacao = "Secretaria", .Valor = 250.0}, New With {.Designacao = "Armario", .Valor = 400.0}}
        For i As Integer = 0 To itens.Length - 1
            Dim mensagem As String = ""
            ' The next inventory number is read inside the loop, after the previous item is saved,
            ' so the two items get consecutive numbers. The F001 lookup below asks for number 1,
            ' which is the Secretaria only when the last number before the loop is 0. With i = 0
            ' the item gets "RO-1" and "FT-1".
            Dim item = inv.GravaInventario(0, inv.CarregaUltimoNumEventario() + 1, itens(i).Designacao, classe.Pk_ClassificacaoInventario,
                                           pkLocal, New Date(ano, 3, 10), "RO-" & (i + 1), 0, "", "", "", "", "", "", 0, 0, 0, "", pkFornecedor, 0,
                                           0, 0, 0, "", "FT-" & (i + 1), pkResponsavel, "", mensagem, "admin", "", "", itens(i).Valor, 0, "", compra.Pk_CodAquisicao, "", despesa.Pk_TipoDespesaAquisicao, Nothing)
            ' The acquisition uses the item returned by GravaInventario, with the same value and
            ' 10 March of the year as both dates.
            inv.GravaInventarioAquisicao(0, item.Pk_Inventario, compra.Pk_CodAquisicao, despesa.Pk_TipoDespesaAquisicao, itens(i).Valor, 0, 0, New Date(ano, 3, 10), New Date(ano, 3, 10), 0, 0, False)
        Next

        Console.WriteLine("Items:")
        For Each item In inv.CarregaInventario()
            ' The "0.00" format prints 250 as 250.00.
            Console.WriteLine("  {0}  {1}  acquisition value {2:0.00}", item.NumInventario, item.Designacao,
                              inv.CarregaInventarioAquisicao(item.Pk_Inventario).Valor)
        Next

        Dim impressoes As New ImpressoesService()
        Dim f1 = impressoes.ImprimirMapaF001(inv.CarregaInventarioPorNumInv(1).Pk_Inventario, "Escola Basica de Exemplo")
        Console.WriteLine("F001 of item {0}: {1}, class {2} type {3} asset {4}, location {5}, supplier {6}, acquisition {7}, life {8} years at {9}%, value {10:0.00}",
                          f1.NInventario, f1.DesignacaoDoBem, f1.ClasseDoBem, f1.TipoDoBem, f1.SBem, f1.Localizacao, f1.EntidadeFornecedora,
                          f1.TipoAquisicao, f1.VidaUtilEstimada, f1.TaxaAmortizacao, f1.AquisicaoCusto)

        Console.WriteLine("F002 acquisitions of {0}:", ano)
        ' Each column is read by name, and DataRow throws if the F002 table has no column with
        ' that name.
        For Each row As DataRow In impressoes.ImprimirMapaF002_Acrescimo(ano).Rows
            Console.WriteLine("  {0}  {1}  {2}  {3}  value {4:0.00}, updated value {5:0.00}", row("NumeroInventario"), row("DescricaoBem"),
                              row("TipoAquisicao"), row("AnoAquisicao"), row("ValorAquisicao"), row("ValorPatrimonialActualizado"))
        Next
    End Sub

End Module
