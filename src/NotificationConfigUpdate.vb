''' <summary>
''' Adds RDF to I_Inventario and a school-year column to I_Configuracao, sets that year on the
''' configuration row with key 1 only where it is still NULL, and creates I_ConfigNotificacoes with
''' four columns.
''' </summary>
Friend Class NotificationConfigUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.023"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 10, 26, 11, 10, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Private LogVersao As String = "Atualizacao 2015.023"

    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        CriaCampo("RDF", "I_Inventario", "VARCHAR(9)", Nothing)
        CriaCampo("AnoLetivo", "I_Configuracao", "INT", Nothing)
        ' This runs after CriaCampo because it names AnoLetivo. The IS NULL condition means a
        ' rerun, or a year that is already set, is never overwritten.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_Configuracao SET AnoLetivo=2018 WHERE Pk_Configuaracao=1 AND AnoLetivo IS NULL")

        colunas = New Dictionary(Of String, String)

        colunas.Add("TipoNotificacao", "VARCHAR(100)")
        colunas.Add("Ativo", "BIT")
        colunas.Add("Descricao", "VARCHAR(500)")
        colunas.Add("Identificador", "VARCHAR(150)")

        CriaTabela("I_ConfigNotificacoes", colunas, "")
    End Sub

End Class
