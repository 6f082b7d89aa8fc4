' Wraps the I_Local table of the "Inventario" data provider as a SubSonic ActiveRecord. Every
' constructor first calls SetSQLProps, which builds the column schema once and registers it with
' the provider; only after that can defaults be applied or a row be loaded. The typed properties
' read and write column values by the name strings held in the Columns structure. The shared
' Insert and Update helpers fill a fresh instance and save it under the current user's name. The
' shared column accessors pick columns by position, so they depend on the order in which
' GetTableSchema adds them.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DAL

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Local table.
	''' </summary>
	<Serializable()> _
	Public Class I_Local
		Inherits ActiveRecord(Of I_Local)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema must exist before SetDefaults and MarkNew run, because both work on the
		''' schema's columns. MarkNew flags the object as unsaved, so a later Save treats it as a
		''' new row.
		''' </summary>
		Public Sub New()
			  SetSQLProps()
			  InitSetDefaults()
			  MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the
		''' parameterless constructor, which always calls SetDefaults.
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
		''' MarkNew is not called here, so the record's state comes from LoadByKey. Defaults are
		''' applied first and are then replaced by whatever the load returns.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			 SetSQLProps()
			 InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' columnName should be one of the Columns strings, since those match the ColumnName values
		''' declared in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			 SetSQLProps()
			 InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every call goes through GetTableSchema, which does the work only while
		''' IsSchemaInitialized is False. Repeated construction therefore does not rebuild the
		''' schema.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily, so shared members such as CreateQuery and the *Column
		''' accessors work before any instance has been created.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property
		
		''' <summary>
		''' The order of the Add calls sets the column positions 0 to 6. Pk_LocalColumn through
		''' ModifiedByColumn read those positions, so reordering or inserting columns here means
		''' updating those indexes too.
		''' </summary>
		Private Shared Sub GetTableSchema() 
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_Local", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPk_Local As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPk_Local.ColumnName = "Pk_Local"
				colvarPk_Local.DataType = DbType.Int32
				colvarPk_Local.MaxLength = 0
				colvarPk_Local.AutoIncrement = true
				colvarPk_Local.IsNullable = false
				colvarPk_Local.IsPrimaryKey = true
				colvarPk_Local.IsForeignKey = false
				colvarPk_Local.IsReadOnly = false
				schema.Columns.Add(colvarPk_Local)
				
				Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDesignacao.ColumnName = "Designacao"
				' Designacao is declared as an ANSI string, whereas CreatedBy and ModifiedBy use
				' DbType.String (Unicode). All three have a length of 250.
				colvarDesignacao.DataType = DbType.AnsiString
				colvarDesignacao.MaxLength = 250
				colvarDesignacao.AutoIncrement = false
				colvarDesignacao.IsNullable = true
				colvarDesignacao.IsPrimaryKey = false
				colvarDesignacao.IsForeignKey = false
				colvarDesignacao.IsReadOnly = false
				schema.Columns.Add(colvarDesignacao)
				
				Dim colvarFk_Responsavel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFk_Responsavel.ColumnName = "Fk_Responsavel"
				colvarFk_Responsavel.DataType = DbType.Int32
				colvarFk_Responsavel.MaxLength = 0
				colvarFk_Responsavel.AutoIncrement = false
				colvarFk_Responsavel.IsNullable = true
				colvarFk_Responsavel.IsPrimaryKey = false
				colvarFk_Responsavel.IsForeignKey = false
				colvarFk_Responsavel.IsReadOnly = false
				schema.Columns.Add(colvarFk_Responsavel)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schema.Columns.Add(colvarModifiedBy)
				
				' BaseSchema is assigned before the provider registration, so the Schema property
				' returns this instance from now on.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Local",schema)
			End If
		End Sub
		
		''' <summary>
		''' Reading the Schema property ensures the schema is built before the Query is constructed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		  
		<XmlAttribute("Pk_Local")> _
		Public Property Pk_Local As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Local)
			End Get
			Set
				SetColumnValue(Columns.Pk_Local, Value)
			End Set
		End Property
		  
		<XmlAttribute("Designacao")> _
		Public Property Designacao As String
			Get
				Return GetColumnValue(Of String)(Columns.Designacao)
			End Get
			Set
				SetColumnValue(Columns.Designacao, Value)
			End Set
		End Property
		  
		<XmlAttribute("Fk_Responsavel")> _
		Public Property Fk_Responsavel As Integer
			Get
				' A NULL column yields Nothing, which becomes 0 when returned as an Integer. NULL
				' and 0 therefore read the same here, for example a database NULL reads as 0. Use
				' Fk_ResponsavelHasValue to tell them apart.
				Dim varValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel)
				If varValue Is Nothing Then
					Return Nothing
				Else
					Return varValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_Responsavel, Value)
			End Set
		End Property
		  ''' <summary>
		  ''' Setting this to False writes NULL to the column. Setting it to True while the column
		  ''' is NULL stores 0. Setting it to True when a value is already present leaves that value
		  ''' unchanged.
		  ''' </summary>
		  <XmlIgnore()> _
			Public Property Fk_ResponsavelHasValue As Boolean 
			Get
				If Me.GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel) IsNot Nothing Then
					Return True
				End If
				Return False
			End Get 
			Set 
				Dim colValue As Nullable(Of Integer) = Me.GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel)
				If Not value Then
					SetColumnValue(Columns.Fk_Responsavel, Nothing)
				ElseIf value = true And colValue Is Nothing Then
					SetColumnValue(Columns.Fk_Responsavel, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A NULL date is reported as 1 January 1900 rather than DateTime.MinValue.
				' CreatedOnHasValue tells a real value apart from this placeholder.
				Dim varValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If varValue Is Nothing Then
					Return new DateTime(1900,1,1)
				Else
					Return varValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		  ''' <summary>
		  ''' Follows the same pattern as Fk_ResponsavelHasValue. False writes NULL, and True on a
		  ''' NULL column stores the 1900-01-01 placeholder.
		  ''' </summary>
		  <XmlIgnore()> _
			Public Property CreatedOnHasValue As Boolean 
			Get
				If Me.GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing Then
					Return True
				End If
				Return False
			End Get 
			Set 
				Dim colValue As Nullable(Of DateTime) = Me.GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value = true And colValue Is Nothing Then
					SetColumnValue(Columns.CreatedOn, new DateTime(1900,1,1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim varValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If varValue Is Nothing Then
					Return new DateTime(1900,1,1)
				Else
					Return varValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		  ''' <summary>
		  ''' Uses the same rules as CreatedOnHasValue, applied to ModifiedOn.
		  ''' </summary>
		  <XmlIgnore()> _
			Public Property ModifiedOnHasValue As Boolean 
			Get
				If Me.GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing Then
					Return True
				End If
				Return False
			End Get 
			Set 
				Dim colValue As Nullable(Of DateTime) = Me.GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value = true And colValue Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, new DateTime(1900,1,1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		
		#End Region
		
		
		#Region "ForeignKey Properties"
		#End Region
		
		
		
		#Region "Helpers"
		''' <summary>
		''' Sets every column except the auto-increment key. Fk_Responsavel, CreatedOn and
		''' ModifiedOn are passed as non-nullable values, so this helper cannot store NULL in them;
		''' for example, a responsible id of 0 is written as 0.
		''' </summary>
		Public Shared Sub Insert(varDesignacao As String,varFk_Responsavel As Integer,varCreatedOn As DateTime,varModifiedOn As DateTime,varCreatedBy As String,varModifiedBy As String)
			Dim item As New I_Local()
			
			item.Designacao = varDesignacao
			
			item.Fk_Responsavel = varFk_Responsavel
			
			item.CreatedOn = varCreatedOn
			
			item.ModifiedOn = varModifiedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedBy = varModifiedBy
			
		    ' Inside a web request the audit name comes from the HTTP user. Otherwise it comes
		    ' from the thread's current principal.
		    If System.Web.HttpContext.Current IsNot Nothing Then 
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
	   ''' <summary>
	   ''' Builds a fresh instance without loading the existing row. It sets every column, key
	   ''' included, then clears IsNew so that Save updates the row with that Pk_Local instead of
	   ''' inserting one. Every column is overwritten with the passed values, including the audit
	   ''' fields.
	   ''' </summary>
	   Public Shared Sub Update(varPk_Local As Integer,varDesignacao As String,varFk_Responsavel As Integer,varCreatedOn As DateTime,varModifiedOn As DateTime,varCreatedBy As String,varModifiedBy As String)
			Dim item As New I_Local()
			
				item.Pk_Local = varPk_Local
				
				item.Designacao = varDesignacao
				
				item.Fk_Responsavel = varFk_Responsavel
				
				item.CreatedOn = varCreatedOn
				
				item.ModifiedOn = varModifiedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedBy = varModifiedBy
				
			item.IsNew = False
			
		    If System.Web.HttpContext.Current IsNot Nothing Then 
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
			
			
        End Sub
		
		#End Region
		
			
		#Region "Columns Struct"
		''' <summary>
		''' Index 0 is the first column added in GetTableSchema. Going through Schema guarantees the
		''' schema exists before the lookup.
		''' </summary>
		Public Shared ReadOnly Property Pk_LocalColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		''' <summary>
		''' Index 1, the second column added.
		''' </summary>
		Public Shared ReadOnly Property DesignacaoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		''' <summary>
		''' Index 2 matches Fk_Responsavel's position in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property Fk_ResponsavelColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		''' <summary>
		''' Index 3 matches CreatedOn's position in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		''' <summary>
		''' Index 4 matches ModifiedOn's position in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		''' <summary>
		''' Index 5 matches CreatedBy's position in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		''' <summary>
		''' Index 6 is the last column added, so this accessor must change if columns are appended
		''' after ModifiedBy.
		''' </summary>
		Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		#End Region	
		
		#Region "Columns Struct"
		''' <summary>
		''' The property getters and setters look up column values through these strings. Each
		''' string must equal the ColumnName set for its column in GetTableSchema.
		''' </summary>
		Public Structure Columns 
			Dim x As Int32
			Public Shared Pk_Local As String = "Pk_Local"
			Public Shared Designacao As String = "Designacao"
			Public Shared Fk_Responsavel As String = "Fk_Responsavel"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		
		#End Region	
	End Class
End Namespace
