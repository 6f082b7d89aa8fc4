' Shortcuts that return SubSonic table schemas for the Inventario database by name. Each property
' is a read-only shared getter that passes a table name and the provider name to
' DataService.GetSchema on every read; the class keeps no state of its own. The table names match
' those in the Tables structure, and the provider name matches Databases.Inventario and the
' provider DB uses, so renaming a table or provider means changing the string in each of these
' places.
Imports SubSonic
Imports System.Data.SqlClient
Imports SubSonic.Utilities

' ReSharper disable CheckNamespace
Namespace DAL
' ReSharper restore CheckNamespace

Public Class Schema

#Region "Table Schema Shortcuts"
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property _BDAnonimizada() As TableSchema.Table
        Get
            ' The leading underscore is part of the table name and is passed verbatim; the
            ' property name keeps it too.
            Return DataService.GetSchema("_BDAnonimizada", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property _NewModelPersistence() As TableSchema.Table
        Get
            ' Uses the same table and provider names that the _NewModelPersistence class passes to
            ' AddSchema when it builds its schema in code.
            Return DataService.GetSchema("_NewModelPersistence", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property D_Versao() As TableSchema.Table
        Get
            ' Names are plain strings, so a misspelt table compiles and only shows up when the
            ' property is read at run time.
            Return DataService.GetSchema("D_Versao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Actividade() As TableSchema.Table
        Get
            ' Nothing is looked up before the first read, so any failure from GetSchema surfaces
            ' at the caller's read, not when the class loads.
            Return DataService.GetSchema("I_Actividade", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Amortizacao() As TableSchema.Table
        Get
            ' Each read calls GetSchema again; a caller that needs the schema many times in a loop
            ' can keep it in a local.
            Return DataService.GetSchema("I_Amortizacao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_AmortizacaoInventario() As TableSchema.Table
        Get
            ' The result can be handed to New Query, the same way _NewModelPersistence.CreateQuery
            ' builds a query from its own schema.
            Return DataService.GetSchema("I_AmortizacaoInventario", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Ano() As TableSchema.Table
        Get
            ' The second argument is the provider name, the same key DB uses with
            ' DataService.Providers, not a database schema owner.
            Return DataService.GetSchema("I_Ano", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_AnoLog() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_AnoLog", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_CentroCustos() As TableSchema.Table
        Get
            ' Every getter here follows one pattern, so adding a table means one more property
            ' with the exact table name and the same provider string.
            Return DataService.GetSchema("I_CentroCustos", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_CentroCustosInicial() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CentroCustosInicial", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ClassificacaoInventario() As TableSchema.Table
        Get
            ' This literal and Tables.I_ClassificacaoInventario are separate copies of one name; a
            ' rename has to change both.
            Return DataService.GetSchema("I_ClassificacaoInventario", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_CodAbate() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CodAbate", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_CodAlteracao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CodAlteracao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_CodAquisicao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CodAquisicao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ConferenciasLog() As TableSchema.Table
        Get
            ' The class defines no constructor, so Visual Basic supplies a public one, but all
            ' members are shared and need no instance.
            Return DataService.GetSchema("I_ConferenciasLog", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ConfigEtiquetas() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ConfigEtiquetas", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ConfigNotificacoes() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ConfigNotificacoes", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Configuracao() As TableSchema.Table
        Get
            ' Getters share no state with one another, so they can be read in any order.
            Return DataService.GetSchema("I_Configuracao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ContaVidaUtil() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ContaVidaUtil", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ControloAcessos() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ControloAcessos", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Destaques() As TableSchema.Table
        Get
            ' Adding a table to this region without adding it to Tables, or the reverse, compiles
            ' fine; nothing checks that the two lists agree.
            Return DataService.GetSchema("I_Destaques", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Documento() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Documento", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Edificio() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Edificio", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Entidade() As TableSchema.Table
        Get
            ' Tables fields are writable at run time, but these literals are fixed, so a changed
            ' Tables value is not reflected here.
            Return DataService.GetSchema("I_Entidade", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_ErrosConferenciasLog() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ErrosConferenciasLog", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Fornecedor() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Fornecedor", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Imagem() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Imagem", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Inventario() As TableSchema.Table
        Get
            ' Property name and string are identical throughout, so Schema.X and Tables.X name the
            ' same table for every X both define.
            Return DataService.GetSchema("I_Inventario", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_InventarioAbate() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioAbate", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_InventarioAlteracao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioAlteracao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_InventarioAquisicao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioAquisicao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_InventarioVidaUtil() As TableSchema.Table
        Get
            ' The returned TableSchema.Table is the same type that _NewModelPersistence assembles
            ' column by column in code.
            Return DataService.GetSchema("I_InventarioVidaUtil", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Local() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Local", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Log() As TableSchema.Table
        Get
            ' These are read-only properties, so callers cannot assign a schema through them.
            Return DataService.GetSchema("I_Log", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_MotivoAbate() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_MotivoAbate", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Piso() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Piso", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Responsavel() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Responsavel", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_Sala() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Sala", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_TarefasCorrArranque() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_TarefasCorrArranque", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property I_TipoDespesaAquisicao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_TipoDespesaAquisicao", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Table Structure 
    ''' </summary>
    Public Shared ReadOnly Property Telemetry() As TableSchema.Table
        Get
            ' Telemetry has no prefix; the name is still passed exactly as the table is called.
            Return DataService.GetSchema("Telemetry", "Inventario")
        End Get
    End Property
#End Region

End Class
End Namespace
