' Maps rows of the I_Log table in the "Inventario" data provider onto a SubSonic ActiveRecord, so
' each instance carries one row's column values and persists them through the base class. The
' table schema is built once, on demand, by GetTableSchema and stored in BaseSchema. Every
' constructor, the Schema property and CreateQuery reach it through SetSQLProps first, so the
' schema exists before any load, query or column lookup. Typed properties read and write values by
' the names in the Columns structure, and the nullable integer and date columns read back as 0 or
' 1900-01-01 when empty. The shared Insert and Update build an instance from plain arguments and
' save it under the current user's name.
Option Strict On
Option Explicit On


Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization


Namespace DAL

#Region "I_Log Class"
''' <summary>
''' This is an ActiveRecord class which wraps the I_Log table.
''' </summary>
<Serializable()> _
Public Class I_Log
    Inherits ActiveRecord(Of I_Log)
    
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Builds the schema, then applies SetDefaults, then MarkNew, so a later Save inserts a row
    ''' rather than updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is never called here. With True the
    ''' database defaults are applied through ForceDefaults; with False the columns get neither kind
    ''' of default before MarkNew.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads the row whose primary key equals keyID. The defaults are set first, and the load then
    ''' fills the columns from the row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads by any single column instead of the key. For example, New I_Log(Columns.IdTabela, 5)
    ''' loads by IdTabela = 5. Passing a name from Columns keeps the spelling in step with the
    ''' schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
    
#End Region

    
#Region "Schema and Query Accessor"
	''' <summary>
	''' Shared and lazy: the first access builds the schema when BaseSchema is still Nothing. This
	''' lets the typed column accessors and CreateQuery work without any instance being created.
	''' </summary>
	Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
    
    Protected Shared Sub SetSQLProps()
		GetTableSchema()
    End Sub
       
	''' <summary>
	''' Declares the table's eleven columns in a fixed order, then publishes the finished schema.
	''' </summary>
	Private Shared Sub GetTableSchema()
      	
		' The guard turns every call after the schema is set up into a no-op, even though
		' constructors call it on each instantiation.
		If Not IsSchemaInitialized Then
		'Schema declaration
		Dim logSchema As TableSchema.Table = New TableSchema.Table("I_Log", TableType.Table, DataService.GetInstance("Inventario"))
        ' Columns are added in the order below, and that order sets the index each typed column
        ' accessor uses (PK_Log at 0 through DeletedBy at 10). Inserting or reordering a column
        ' here shifts those indexes.
        logSchema.Columns = New TableSchema.TableColumnCollection()
		logSchema.SchemaName = "dbo"

		'columns

		Dim colvarPKLog As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarPKLog.ColumnName = "PK_Log"
		colvarPKLog.DataType = DbType.Int32
		colvarPKLog.MaxLength = 0
		' PK_Log is an auto-incrementing primary key, so the database assigns it on insert. That
		' is why Insert never sets it, while Update needs it to find the row.
		colvarPKLog.AutoIncrement = True
		colvarPKLog.IsNullable = False
		colvarPKLog.IsPrimaryKey = True
		colvarPKLog.IsForeignKey = False
		colvarPKLog.IsReadOnly = False
		logSchema.Columns.Add(colvarPKLog)

		Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarDescricao.ColumnName = "Descricao"
		colvarDescricao.DataType = DbType.AnsiString
		' The three free-text columns declare Integer.MaxValue as their length and use
		' DbType.AnsiString, a non-Unicode string type.
		colvarDescricao.MaxLength = Integer.MaxValue
		colvarDescricao.AutoIncrement = False
		colvarDescricao.IsNullable = True
		colvarDescricao.IsPrimaryKey = False
		colvarDescricao.IsForeignKey = False
		colvarDescricao.IsReadOnly = False
		logSchema.Columns.Add(colvarDescricao)

		Dim colvarValorInicial As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarValorInicial.ColumnName = "ValorInicial"
		colvarValorInicial.DataType = DbType.AnsiString
		colvarValorInicial.MaxLength = Integer.MaxValue
		colvarValorInicial.AutoIncrement = False
		colvarValorInicial.IsNullable = True
		colvarValorInicial.IsPrimaryKey = False
		colvarValorInicial.IsForeignKey = False
		colvarValorInicial.IsReadOnly = False
		logSchema.Columns.Add(colvarValorInicial)

		Dim colvarAlteracoes As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarAlteracoes.ColumnName = "Alteracoes"
		colvarAlteracoes.DataType = DbType.AnsiString
		colvarAlteracoes.MaxLength = Integer.MaxValue
		colvarAlteracoes.AutoIncrement = False
		colvarAlteracoes.IsNullable = True
		colvarAlteracoes.IsPrimaryKey = False
		colvarAlteracoes.IsForeignKey = False
		colvarAlteracoes.IsReadOnly = False
		logSchema.Columns.Add(colvarAlteracoes)

		Dim colvarIdTabela As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarIdTabela.ColumnName = "IdTabela"
		' IdTabela is a nullable integer that is not marked as a foreign key, so no relationship
		' to another table is declared for it.
		colvarIdTabela.DataType = DbType.Int32
		colvarIdTabela.MaxLength = 0
		colvarIdTabela.AutoIncrement = False
		colvarIdTabela.IsNullable = True
		colvarIdTabela.IsPrimaryKey = False
		colvarIdTabela.IsForeignKey = False
		colvarIdTabela.IsReadOnly = False
		logSchema.Columns.Add(colvarIdTabela)

		Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarCreatedOn.ColumnName = "CreatedOn"
		colvarCreatedOn.DataType = DbType.DateTime
		colvarCreatedOn.MaxLength = 0
		colvarCreatedOn.AutoIncrement = False
		colvarCreatedOn.IsNullable = True
		colvarCreatedOn.IsPrimaryKey = False
		colvarCreatedOn.IsForeignKey = False
		colvarCreatedOn.IsReadOnly = False
		logSchema.Columns.Add(colvarCreatedOn)

		Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarCreatedBy.ColumnName = "CreatedBy"
		colvarCreatedBy.DataType = DbType.AnsiString
		' The three audit user-name columns are capped at 250 characters, unlike the free-text
		' columns above.
		colvarCreatedBy.MaxLength = 250
		colvarCreatedBy.AutoIncrement = False
		colvarCreatedBy.IsNullable = True
		colvarCreatedBy.IsPrimaryKey = False
		colvarCreatedBy.IsForeignKey = False
		colvarCreatedBy.IsReadOnly = False
		logSchema.Columns.Add(colvarCreatedBy)

		Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarModifiedOn.ColumnName = "ModifiedOn"
		colvarModifiedOn.DataType = DbType.DateTime
		colvarModifiedOn.MaxLength = 0
		colvarModifiedOn.AutoIncrement = False
		colvarModifiedOn.IsNullable = True
		colvarModifiedOn.IsPrimaryKey = False
		colvarModifiedOn.IsForeignKey = False
		colvarModifiedOn.IsReadOnly = False
		logSchema.Columns.Add(colvarModifiedOn)

		Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarModifiedBy.ColumnName = "ModifiedBy"
		colvarModifiedBy.DataType = DbType.AnsiString
		colvarModifiedBy.MaxLength = 250
		colvarModifiedBy.AutoIncrement = False
		colvarModifiedBy.IsNullable = True
		colvarModifiedBy.IsPrimaryKey = False
		colvarModifiedBy.IsForeignKey = False
		colvarModifiedBy.IsReadOnly = False
		logSchema.Columns.Add(colvarModifiedBy)

		Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarDeletedOn.ColumnName = "DeletedOn"
		colvarDeletedOn.DataType = DbType.DateTime
		colvarDeletedOn.MaxLength = 0
		colvarDeletedOn.AutoIncrement = False
		colvarDeletedOn.IsNullable = True
		colvarDeletedOn.IsPrimaryKey = False
		colvarDeletedOn.IsForeignKey = False
		colvarDeletedOn.IsReadOnly = False
		logSchema.Columns.Add(colvarDeletedOn)

		Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(logSchema)
		colvarDeletedBy.ColumnName = "DeletedBy"
		colvarDeletedBy.DataType = DbType.AnsiString
		colvarDeletedBy.MaxLength = 250
		colvarDeletedBy.AutoIncrement = False
		colvarDeletedBy.IsNullable = True
		colvarDeletedBy.IsPrimaryKey = False
		colvarDeletedBy.IsForeignKey = False
		colvarDeletedBy.IsReadOnly = False
		logSchema.Columns.Add(colvarDeletedBy)

				' Stores the schema where the Schema property reads it and registers it with the
				' Inventario provider under the table name.
				BaseSchema = logSchema
				DataService.Providers("Inventario").AddSchema("I_Log",logSchema)
			End If
		End Sub
		
	''' <summary>
	''' Uses the Schema property rather than BaseSchema directly, so calling it first still triggers
	''' the schema build.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
		
#End Region
    
    
#Region "Props"
  
    <XmlAttribute("PK_Log")> _
    Public Property PK_Log As Integer
		Get
			' Each accessor goes through the base class by column name, so a name in Columns must
			' match the ColumnName set in GetTableSchema.
			Return GetColumnValue(Of Integer)(Columns.PK_Log)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_Log, value)
		End Set
	End Property
	
	  
    <XmlAttribute("Descricao")> _
    Public Property Descricao As String
		Get
			Return GetColumnValue(Of String)(Columns.Descricao)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Descricao, value)
		End Set
	End Property
	
	  
    <XmlAttribute("ValorInicial")> _
    Public Property ValorInicial As String
		Get
			Return GetColumnValue(Of String)(Columns.ValorInicial)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.ValorInicial, value)
		End Set
	End Property
	
	  
    <XmlAttribute("Alteracoes")> _
    Public Property Alteracoes As String
		Get
			Return GetColumnValue(Of String)(Columns.Alteracoes)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Alteracoes, value)
		End Set
	End Property
	
	  
    <XmlAttribute("IdTabela")> _
    Public Property IdTabela As Integer
		Get
			' A null IdTabela reads as 0, so callers cannot tell a stored 0 from a missing value
			' here; IdTabelaHasValue makes that distinction.
			Return If(GetColumnValue(Of [Nullable](Of Integer))(Columns.IdTabela), 0)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.IdTabela, value)
		End Set
	End Property
    
		<XmlIgnore()> _
	Public Property IdTabelaHasValue As Boolean
		Get
			' True only when the stored value is non-null, whatever the number is.
			Return If(GetColumnValue(Of [Nullable](Of Integer))(Columns.IdTabela) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			' The current value is read first so that setting True does not overwrite an existing
			' number.
			Dim myValue as [Nullable](Of Integer)  = GetColumnValue(Of [Nullable](Of Integer))(Columns.IdTabela)
			If Not value Then
				' Setting False stores a database null.
				SetColumnValue(Columns.IdTabela, Nothing)
			ElseIf value And (myValue Is Nothing) Then
				' Setting True on a null column stores 0, since CType(Nothing, Integer) is 0.
				' Setting True when a value already exists changes nothing.
				SetColumnValue(Columns.IdTabela, CType(Nothing, Integer))
			End If
		End Set
	End Property
	
	  
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
		Get
			' A null CreatedOn reads as 1900-01-01. This is the same date the HasValue setter
			' writes, so the getter cannot separate that stored date from null.
			Return If(GetColumnValue(Of [Nullable](Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
    
		<XmlIgnore()> _
	Public Property CreatedOnHasValue As Boolean
		Get
			Return If(GetColumnValue(Of [Nullable](Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim myValue as [Nullable](Of DateTime)  = GetColumnValue(Of [Nullable](Of DateTime))(Columns.CreatedOn)
			' Setting False stores a null date; setting True on a null column writes 1900-01-01
			' and otherwise leaves the date as it is.
			If Not value Then
				SetColumnValue(Columns.CreatedOn, Nothing)
			ElseIf value And (myValue Is Nothing) Then
				SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property
	
	  
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
	
	  
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
		Get
			' Same pattern as CreatedOn: a null value reads as 1900-01-01.
			Return If(GetColumnValue(Of [Nullable](Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
	End Property
    
		<XmlIgnore()> _
	Public Property ModifiedOnHasValue As Boolean
		Get
			Return If(GetColumnValue(Of [Nullable](Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			' Same rules as CreatedOnHasValue: False clears the value, and True fills 1900-01-01
			' only when the column is null.
			Dim myValue as [Nullable](Of DateTime)  = GetColumnValue(Of [Nullable](Of DateTime))(Columns.ModifiedOn)
			If Not value Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
			ElseIf value And (myValue Is Nothing) Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property
	
	  
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
	End Property
	
	  
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
		Get
			' Same pattern as CreatedOn: a null value reads as 1900-01-01.
			Return If(GetColumnValue(Of [Nullable](Of DateTime))(Columns.DeletedOn), New DateTime(1900, 1, 1))
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.DeletedOn, value)
		End Set
	End Property
    
		<XmlIgnore()> _
	Public Property DeletedOnHasValue As Boolean
		Get
			Return If(GetColumnValue(Of [Nullable](Of DateTime))(Columns.DeletedOn) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			' Same rules as CreatedOnHasValue, applied to DeletedOn.
			Dim myValue as [Nullable](Of DateTime)  = GetColumnValue(Of [Nullable](Of DateTime))(Columns.DeletedOn)
			If Not value Then
				SetColumnValue(Columns.DeletedOn, Nothing)
			ElseIf value And (myValue Is Nothing) Then
				SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property
	
	  
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.DeletedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.DeletedBy, value)
		End Set
	End Property
	
	
#End Region


#Region "ObjectDataSource support"

	''' <summary>
	''' Creates a new record with every column except the key and saves it. Because the arguments
	''' are non-nullable Integer and DateTime values, IdTabela and the three dates are never null
	''' after this call; an unset DateTime argument would be stored as DateTime.MinValue.
	''' </summary>
	Public Shared Sub Insert(ByVal varDescricao As String, ByVal varValorInicial As String, ByVal varAlteracoes As String, ByVal varIdTabela As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
		Dim item As I_Log = New I_Log()
		item.Descricao = varDescricao
		item.ValorInicial = varValorInicial
		item.Alteracoes = varAlteracoes
		item.IdTabela = varIdTabela
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
		' Inside a web request the user name comes from the HTTP context; otherwise it comes from
		' the current thread's principal.
		If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub

	''' <summary>
	''' Builds an unloaded instance from the arguments instead of reading the row first, so the
	''' stored row is described only by what the caller passes.
	''' </summary>
	Public Shared Sub Update(ByVal varPK_Log As Integer, ByVal varDescricao As String, ByVal varValorInicial As String, ByVal varAlteracoes As String, ByVal varIdTabela As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
		Dim item As I_Log = New I_Log()
		item.PK_Log = varPK_Log
		item.Descricao = varDescricao
		item.ValorInicial = varValorInicial
		item.Alteracoes = varAlteracoes
		item.IdTabela = varIdTabela
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
		' The constructor called MarkNew; clearing IsNew makes Save update the row identified by
		' varPK_Log instead of inserting a new one.
		item.IsNew = False
		If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub

#End Region


#Region "Typed Columns"

	''' <summary>
	''' Reads the column by position, which is valid only while the Add order in GetTableSchema puts
	''' PK_Log first.
	''' </summary>
	Public Shared ReadOnly Property PK_LogColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
	End Property

	Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property

	Public Shared ReadOnly Property ValorInicialColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property

	Public Shared ReadOnly Property AlteracoesColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property

	Public Shared ReadOnly Property IdTabelaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property

	Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
	End Property

	Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
	End Property

	Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
	End Property

	Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
	End Property

	Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
	End Property

	Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
		Get
			' DeletedBy is the eleventh and last column added, at index 10.
			Return Schema.Columns(10)
		End Get
	End Property

	''' <summary>
	''' Holds the column names as shared strings so property accessors and callers avoid literal
	''' names.
	''' </summary>
	Public Structure Columns
        
	    ''' <summary>
	    ''' A Visual Basic structure must declare at least one instance member, and this field
	    ''' fulfils that requirement.
	    ''' </summary>
	    Dim Reserved As Integer

		Public Shared PK_Log As String = "PK_Log"	
		Public Shared Descricao As String = "Descricao"	
		Public Shared ValorInicial As String = "ValorInicial"	
		Public Shared Alteracoes As String = "Alteracoes"	
		Public Shared IdTabela As String = "IdTabela"	
		Public Shared CreatedOn As String = "CreatedOn"	
		Public Shared CreatedBy As String = "CreatedBy"	
		Public Shared ModifiedOn As String = "ModifiedOn"	
		Public Shared ModifiedBy As String = "ModifiedBy"	
		Public Shared DeletedOn As String = "DeletedOn"	
		Public Shared DeletedBy As String = "DeletedBy"	
	End Structure

#End Region
		
End Class

#End Region

End Namespace
