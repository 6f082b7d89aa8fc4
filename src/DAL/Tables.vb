' Holds the Inventario database's table names as shared string fields, so callers can refer to a
' table through a named member instead of a literal. The strings are the exact names passed to
' SubSonic, and the same names appear as literals in the Schema shortcuts.
Imports System
Imports SubSonic
Imports SubSonic.Utilities

' ReSharper disable CheckNamespace
Namespace DAL
' ReSharper restore CheckNamespace

    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Structure Tables

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member; this field exists to
        ''' satisfy that and holds no data.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Each value repeats its field name exactly, underscore included, because it is used
        ''' verbatim as the table name.
        ''' </summary>
        Public Shared _BDAnonimizada As String = "_BDAnonimizada"
        ''' <summary>
        ''' The fields are shared but not ReadOnly, so an assignment anywhere changes the name every
        ''' later reader sees.
        ''' </summary>
        Public Shared _NewModelPersistence As String = "_NewModelPersistence"
        Public Shared D_ContasPOC As String = "D_ContasPOC"
        ''' <summary>
        ''' Same string as the Schema.D_Versao lookup; changing one without the other leaves them
        ''' naming different tables.
        ''' </summary>
        Public Shared D_Versao As String = "D_Versao"
        Public Shared I_Actividade As String = "I_Actividade"
        Public Shared I_Amortizacao As String = "I_Amortizacao"
        Public Shared I_AmortizacaoInventario As String = "I_AmortizacaoInventario"
        Public Shared I_Ano As String = "I_Ano"
        Public Shared I_AnoLog As String = "I_AnoLog"
        Public Shared I_CentroCustos As String = "I_CentroCustos"
        Public Shared I_CentroCustosInicial As String = "I_CentroCustosInicial"
        Public Shared I_ClassificacaoInventario As String = "I_ClassificacaoInventario"
        Public Shared I_CodAbate As String = "I_CodAbate"
        Public Shared I_CodAlteracao As String = "I_CodAlteracao"
        Public Shared I_CodAquisicao As String = "I_CodAquisicao"
        Public Shared I_ConferenciasLog As String = "I_ConferenciasLog"
        Public Shared I_ConfigEtiquetas As String = "I_ConfigEtiquetas"
        Public Shared I_ConfigNotificacoes As String = "I_ConfigNotificacoes"
        Public Shared I_Configuracao As String = "I_Configuracao"
        Public Shared I_ContaVidaUtil As String = "I_ContaVidaUtil"
        Public Shared I_ControloAcessos As String = "I_ControloAcessos"
        Public Shared I_Destaques As String = "I_Destaques"
        Public Shared I_Documento As String = "I_Documento"
        Public Shared I_Edificio As String = "I_Edificio"
        Public Shared I_Entidade As String = "I_Entidade"
        Public Shared I_ErrosConferenciasLog As String = "I_ErrosConferenciasLog"
        Public Shared I_Fornecedor As String = "I_Fornecedor"
        Public Shared I_Imagem As String = "I_Imagem"
        Public Shared I_Inventario As String = "I_Inventario"
        Public Shared I_InventarioAbate As String = "I_InventarioAbate"
        Public Shared I_InventarioAlteracao As String = "I_InventarioAlteracao"
        Public Shared I_InventarioAquisicao As String = "I_InventarioAquisicao"
        Public Shared I_InventarioVidaUtil As String = "I_InventarioVidaUtil"
        Public Shared I_Local As String = "I_Local"
        Public Shared I_Log As String = "I_Log"
        Public Shared I_MotivoAbate As String = "I_MotivoAbate"
        Public Shared I_Piso As String = "I_Piso"
        Public Shared I_Responsavel As String = "I_Responsavel"
        Public Shared I_Sala As String = "I_Sala"
        Public Shared I_TarefasCorrArranque As String = "I_TarefasCorrArranque"
        Public Shared I_TipoDespesaAquisicao As String = "I_TipoDespesaAquisicao"
        ''' <summary>
        ''' Telemetry carries no prefix; its value is still the table name as written.
        ''' </summary>
        Public Shared Telemetry As String = "Telemetry"

    End Structure

End Namespace
