''' <summary>
''' Adds two VARCHAR(500) columns to I_Inventario, creates I_CentroCustos with nineteen columns that
''' each carry a default, and finally rewrites two groups of ClassificacaoPatrimonial values in
''' I_Inventario through AlteraContas. CostCentreYearCopyUpdate later copies these same
''' I_CentroCustos column names into I_CentroCustosInicial, so the two lists must stay in step.
''' </summary>
Friend Class CostCentresSchemaUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.007"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 9, 2, 18, 15, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub



    ''' <summary>
    ''' Rows are matched by prefix with LIKE. A value such as '423.12 ...' becomes '4291 Outras
    ''' imobilizações corpóreas - livros', and one starting '423.11' becomes '4231 Equipamento e
    ''' material de ensino'. The new texts have no dot after 423, so neither pattern matches them
    ''' again, and a rerun leaves converted rows alone.
    ''' </summary>
    Public Sub AlteraContas()
        Dim strSQL As String

        strSQL = "UPDATE I_Inventario SET ClassificacaoPatrimonial = '4291 Outras imobilizações corpóreas - livros' WHERE ClassificacaoPatrimonial like '423.12%'"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        strSQL = "UPDATE I_Inventario SET ClassificacaoPatrimonial = '4231 Equipamento e material de ensino' WHERE ClassificacaoPatrimonial like '423.11%'"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
    End Sub

    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        CriaCampo("OutrosElementos", "I_Inventario", "VARCHAR(500)", "''")
        CriaCampo("NotasAdicionais", "I_Inventario", "VARCHAR(500)", "''")


        colunas = New Dictionary(Of String, String)
        colunas.Add("Nivel1", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel1", "VARCHAR(50) DEFAULT ''")
        colunas.Add("Nivel2", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel2", "VARCHAR(50) DEFAULT ''")
        colunas.Add("NivelEnsino", "INT DEFAULT 0")
        colunas.Add("Nivel3", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel3", "VARCHAR(50) DEFAULT ''")
        colunas.Add("IdEscola", "INT DEFAULT 0")
        colunas.Add("Nivel4", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel4", "VARCHAR(50) DEFAULT ''")
        colunas.Add("Nivel5", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel5", "VARCHAR(50) DEFAULT ''")
        colunas.Add("TipoCusto", "VARCHAR(6) DEFAULT ''")
        colunas.Add("TipoEnsino", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodigoEscola", "VARCHAR(255) DEFAULT ''")
        colunas.Add("FK_Inventario", "INT DEFAULT 0")
        colunas.Add("Ano", "INT DEFAULT 0")
        colunas.Add("Valor", "FLOAT DEFAULT 0")
        colunas.Add("Percentagem", "FLOAT DEFAULT 0")


        ' The column map is built in full before this single call, so every column listed above is
        ' passed together with the table name.
        CriaTabela("I_CentroCustos", colunas, "")
        AlteraContas()
    End Sub


End Class
