''' <summary>
''' Creates three tables through the base-class helpers: I_ControloAcessos (a user key, a user type,
''' IP address text, and entry and exit times), I_Amortizacao (per-inventory depreciation lines),
''' and I_ContaVidaUtil (a useful-life value per account and economic year). A single column map is
''' filled, handed over, cleared and refilled for each table, so the three calls must run one after
''' another. Run forwards the school key to MotherRun, and ChildRun holds the table work.
''' </summary>
Friend Class AccessControlTablesUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.025"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 8, 19, 17, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Private LogVersao As String = "Atualizacao 2015.025"

    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        colunas = New Dictionary(Of String, String)

        colunas.Add("FK_Utilizador", "INT")
        colunas.Add("TipoUtilizador", "VARCHAR(255)")
        colunas.Add("EnderecoIP", "VARCHAR(255)")
        colunas.Add("DataEntrada", "DATETIME")
        colunas.Add("DataSaida", "DATETIME")

        CriaTabela("I_ControloAcessos", colunas, "")

        'Tabela de Amortização Calculada
        colunas.Clear()
        colunas.Add("FkInventario", "INT")
        colunas.Add("Data", "DATETIME")
        colunas.Add("DescricaoTipo", "VARCHAR(100)") '-Aquisicão/Aumento 
        colunas.Add("TipoLinha", "VARCHAR(100)")
        colunas.Add("Codigo", "VARCHAR(10)") 'se for AA o codigo é AA
        colunas.Add("DescricaoCodigo", "VARCHAR(10)") 'Codigo se for AA o codigo é AA
        colunas.Add("ValorBruto", "FLOAT")
        colunas.Add("VidaUtil", "FLOAT")
        colunas.Add("Taxa", "FLOAT")
        colunas.Add("ValorAmortizacao", "FLOAT")
        colunas.Add("ValorLiquido", "FLOAT")
        colunas.Add("Fk_CodAquisicao", "INT") 'No caso do tipo ser Aquisição o campo representa qual.
        colunas.Add("Mensal", "BIT")
        colunas.Add("ValorVariacao", "FLOAT")
        colunas.Add("AlteracaoManual", "BIT") 'Indica se a Linha alterou Manualmente algum campo

        ' Unlike the other two tables, this one goes through CriaTabelaTipo, which gets BIGINT as
        ' an extra argument before the empty final string.
        CriaTabelaTipo("I_Amortizacao", colunas, "BIGINT", "")

        'Vida util por conta
        colunas.Clear()
        ' The map was cleared just above; without that, adding VidaUtil here would throw
        ' ArgumentException, because the I_Amortizacao set already holds that key.
        colunas.Add("Conta", "VARCHAR(50)")
        colunas.Add("AnoEconomico", "INT")
        colunas.Add("VidaUtil", "FLOAT")
        CriaTabela("I_ContaVidaUtil", colunas, "")

    End Sub

End Class
