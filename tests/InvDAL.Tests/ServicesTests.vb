Imports InvDAL.DAL
Imports InovarMais.Core.Shared

''' <summary>J35: ServicoLog.</summary>
Public Class ServicoLogTests
    Inherits FreshDatabase

    <Fact>
    Public Sub J35_RegistarLog_StoresAnEntryAndRewritesItByKey()
        Dim servico As New ServicoLog()

        Dim pk = servico.RegistarLog("Abate do bem 12", 7, "valor 100", "", "tester")
        Assert.Equal(pk, servico.RegistarLog(pk, "Abate do bem 12", 7, "valor 100", "valor 80", "outro"))

        Dim log As New I_Log(pk)
        Assert.Equal("valor 80", log.Alteracoes)
        Assert.Equal(7, log.IdTabela)
        Assert.Equal("tester", log.CreatedBy)
        Assert.Equal("outro", log.ModifiedBy)
        Assert.Single(New I_LogCollection().Load())
        Assert.True(servico.ExisteLog("Abate do bem 12"))
        Assert.False(servico.ExisteLog("Abate do bem 13"))
    End Sub

    <Fact>
    Public Sub ExisteLog_TakesLikeWildcards()
        Dim servico As New ServicoLog()
        servico.RegistarLog("Abate do bem 12", 7, "", "", "tester")

        Assert.True(servico.ExisteLog("Abate%"))
        Assert.True(servico.ExisteLog("%bem 1_"))
        Assert.False(servico.ExisteLog("Compra%"))
    End Sub

End Class

''' <summary>J36: ModelPersistence.</summary>
Public Class ModelPersistenceTests
    Inherits FreshDatabase

    Public Class Filtro
        Public Property Ano As Integer
        Public Property Locais As List(Of String)
    End Class

    <Fact>
    Public Sub J36_SerializeModel_GivesTheModelBackByKey()
        ModelPersistence.SerializeModel(New Filtro With {.Ano = 2015, .Locais = New List(Of String) From {"Sala A", "Sala B"}}, "filtro:tester")

        Dim lido = ModelPersistence.DeSerializeModel(Of Filtro)("filtro:tester")

        Assert.Equal(2015, lido.Ano)
        Assert.Equal({"Sala A", "Sala B"}, lido.Locais)
        Assert.Null(ModelPersistence.DeSerializeModel(Of Filtro)("filtro:outro"))
        Assert.Equal(0, ModelPersistence.DeSerializeModel(Of Integer)("filtro:outro"))
    End Sub

    <Fact>
    Public Sub SerializeModel_UnderTheSameKeyReplacesTheModel()
        ModelPersistence.SerializeModel(New Filtro With {.Ano = 2015}, "filtro d'o tester")
        ModelPersistence.SerializeModel(New Filtro With {.Ano = 2016}, "filtro d'o tester")

        Assert.Equal(2016, ModelPersistence.DeSerializeModel(Of Filtro)("filtro d'o tester").Ano)
        Assert.Single(New _NewModelPersistenceCollection().Load())
    End Sub

End Class

''' <summary>J37: BDsUpdater.Run with the migrations. Every migration checks its version in the AZ
''' database, which is not configured here, so the first one to run fails.</summary>
Public Class BDsUpdaterTests
    Inherits FreshDatabase

    Private Shared Function ErroSemAZ() As String
        Return Record.Exception(Sub() InovarMais.Core.SQL.Q(BdItem.AZ, "SELECT 1")).Message
    End Function

    <Fact>
    Public Sub J37_Run_StopsAtTheFirstFailingScriptAndNamesItInErro()
        Dim updater As New BDsUpdater(1, {BdItem.CIBE})

        Assert.False(updater.Run())
        ' Migration2014001 (19-02-2014 20:00) is the earliest CIBE script; a later one would
        ' have overwritten Erro had the run gone on.
        Assert.Equal("CIBE - 19022014200000 - " & ErroSemAZ(), updater.Erro)
    End Sub

    <Fact>
    Public Sub Run_TakesOnlyTheScriptsOfTheDatabasesGiven()
        Dim inovar As New BDsUpdater(1, {BdItem.Inovar})
        Assert.False(inovar.Run())
        ' CostCentresSchemaUpdate (02-09-2015 18:15) is the earliest Inovar script.
        Assert.Equal("Inovar - 02092015181500 - " & ErroSemAZ(), inovar.Erro)

        ' No script targets Main; its missing anonymization scripts don't fail the run.
        Dim main As New BDsUpdater(1, {BdItem.Main})
        Assert.True(main.Run())
        Assert.Equal("", main.Erro)
    End Sub

End Class

''' <summary>J38: the 2010 updates. FazActualizacoes itself goes through SqlClient (SQL Server).</summary>
Public Class ActualizacoesServiceTests

    <Fact>
    Public Sub J38_ActualizacoesService_ListsItsTwelveUpdateDates()
        Dim datas = New ActualizacoesService().Datas

        Assert.Equal(12, datas.Distinct().Count())
        Assert.Equal(New Date(2010, 1, 1), datas(0))
        Assert.Equal(New Date(2010, 7, 22, 12, 14, 0), datas(1))
        Assert.Equal(New Date(2013, 12, 2, 20, 0, 0), datas(11))
        ' List order, not calendar order: 2010.006 is dated before 2010.005.
        Assert.True(datas(5) < datas(4))

        ' The lists that this service (I_ClassificacaoInventario.txt) and
        ' AssetClassificationImportUpdate (Class_bens_imoveis.tsv) load; both run only on SQL Server.
        Dim dll = GetType(ActualizacoesService).Assembly
        For Each nome In {"InvDAL.I_ClassificacaoInventario.txt", "InvDAL.Class_bens_imoveis.tsv"}
            Using lista = dll.GetManifestResourceStream(nome)
                Assert.True(lista IsNot Nothing AndAlso lista.Length > 0, nome)
            End Using
        Next
    End Sub

End Class

''' <summary>J39: AnonimizadorBDs. Only anon_funcoes.sql and anon_inovar.sql are shipped, and the
''' stand-in holds no procedures, so every database with a connection lacks the anonymization.</summary>
Public Class AnonimizadorBDsTests
    Inherits FreshDatabase

    <Fact>
    Public Sub J39_Run_ReportsEveryDatabaseItCannotAnonymize()
        Dim anonimizador As New AnonimizadorBDs({BdItem.AZ, BdItem.Main, BdItem.CIBE})

        Assert.False(anonimizador.Run())
        Assert.Equal("AZ - ConnectionString não inicializada" & Environment.NewLine &
                     "Main - Não têm um script de anonimização" & Environment.NewLine &
                     "CIBE - Não têm um script de anonimização" & Environment.NewLine, anonimizador.Erro)
        Assert.False(AnonimizadorBDs.TemFuncaoAnonimizacao(BdItem.Main))
    End Sub

    <Fact>
    Public Sub Run_SkipsADatabaseAlreadyAnonymizedUnlessForced()
        InovarMais.Core.SQL.X(BdItem.Main, "CREATE TABLE _BDAnonimizada (PK_BDAnonimizada INT, CreatedOn DATETIME)")
        Dim anonimizador As New AnonimizadorBDs(BdItem.Main)

        Assert.True(anonimizador.Run())
        Assert.Equal("", anonimizador.Erro)
        Assert.False(anonimizador.Run(forcar:=True))
        Assert.Equal("Main - Não têm um script de anonimização" & Environment.NewLine, anonimizador.Erro)
    End Sub

    <Fact>
    Public Sub Run_ReportsADatabaseItCannotOpenAndGoesOnToTheNext()
        Dim anonimizador As New AnonimizadorBDs({BdItem.ContabilidadeEscola, BdItem.Main})

        Assert.False(anonimizador.Run())
        Assert.StartsWith("Contabilidade Escola - Mono.Data.Sqlite.SqliteException", anonimizador.Erro)
        Assert.EndsWith("Main - Não têm um script de anonimização" & Environment.NewLine, anonimizador.Erro)
    End Sub

    <Fact>
    Public Sub UpdateScripts_ReportsAMissingConnection()
        Dim semLigacao As New AnonimizadorBDs(BdItem.AZ)
        Assert.False(semLigacao.UpdateScripts())
        Assert.Equal("AZ - ConnectionString não inicializada" & Environment.NewLine, semLigacao.Erro)
    End Sub

    <Fact>
    Public Sub UpdateScript_FindsTheHelperScriptAndStopsAtTheStandInsFirstExec()
        Dim resultado = AnonimizadorBDs.UpdateScript(BdItem.Inovar)

        ' The helper script is embedded now, so its first EXEC is what the stand-in refuses.
        Assert.False(resultado.Item1)
        Assert.StartsWith("Inovar - Mono.Data.Sqlite.SqliteException", resultado.Item2)
        Assert.Contains("near ""EXEC"": syntax error", resultado.Item2)
    End Sub

End Class
