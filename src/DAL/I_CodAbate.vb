' Maps one database table onto a SubSonic ActiveRecord class with an integer auto-increment key, a
' code, a designation and four audit columns. Each constructor first calls SetSQLProps so the
' shared schema exists. It then either seeds defaults and marks the object new, or loads a row by
' key or by column value. GetTableSchema builds the schema, stores it in BaseSchema and registers
' it with the Inventario provider so queries can find it by table name. Typed properties read and
' write values through the name strings in Columns, while the *Column properties return schema
' columns by position.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
#Region "Table Struct"
<Serializable()>
Public Class I_CodAbate
    Inherits ActiveRecord(Of I_CodAbate)
    
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Creates an unsaved record in a fixed order: schema first, then SetDefaults through
    ''' InitSetDefaults, then MarkNew, so a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the parameterless
    ''' constructor; in both cases the object is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults = True Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Shared default step for the parameterless, key and column-value constructors, run before any
    ''' load so loaded values are written after the defaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Schema and defaults are in place before LoadByKey runs, so the load works against a fully
    ''' described table.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads by a column name and value instead of the key; columnName is a table column name such
    ''' as those held in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Shared so that the Schema property can call it without an instance; it only forwards to
    ''' GetTableSchema, which skips its work once IsSchemaInitialized is True.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
    ''' *Column properties work before any instance has been created.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps
            End If
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' The whole body is guarded by IsSchemaInitialized, so the repeated calls made by every
    ''' constructor do not rebuild the column list after initialization.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim newSchema As TableSchema.Table = New TableSchema.Table("I_CodAbate", TableType.Table, DataService.GetInstance("Inventario"))
            newSchema.Columns = New TableSchema.TableColumnCollection()
            newSchema.SchemaName = "dbo"
            'columns
            
            Dim colvarPkCodAbate As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            ' The key is auto-incremented and not nullable, which is why Insert never sets it and
            ' leaves the value to the database.
            colvarPkCodAbate.ColumnName = "Pk_CodAbate"
            colvarPkCodAbate.DataType = DbType.Int32
            colvarPkCodAbate.MaxLength = 0
            colvarPkCodAbate.AutoIncrement = true
            colvarPkCodAbate.IsNullable = false
            colvarPkCodAbate.IsPrimaryKey = true
            colvarPkCodAbate.IsForeignKey = false
            colvarPkCodAbate.IsReadOnly = false
            newSchema.Columns.Add(colvarPkCodAbate)
            
            Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarCodigo.ColumnName = "Codigo"
            ' Codigo and Designacao are AnsiString with lengths 50 and 200; CreatedBy and
            ' ModifiedBy further down use String with length 250.
            colvarCodigo.DataType = DbType.AnsiString
            colvarCodigo.MaxLength = 50
            colvarCodigo.AutoIncrement = false
            colvarCodigo.IsNullable = true
            colvarCodigo.IsPrimaryKey = false
            colvarCodigo.IsForeignKey = false
            colvarCodigo.IsReadOnly = false
            newSchema.Columns.Add(colvarCodigo)
            
            Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarDesignacao.ColumnName = "Designacao"
            colvarDesignacao.DataType = DbType.AnsiString
            colvarDesignacao.MaxLength = 200
            colvarDesignacao.AutoIncrement = false
            colvarDesignacao.IsNullable = true
            colvarDesignacao.IsPrimaryKey = false
            colvarDesignacao.IsForeignKey = false
            colvarDesignacao.IsReadOnly = false
            newSchema.Columns.Add(colvarDesignacao)
            
            ' The date audit columns are nullable, which is why the date properties below read
            ' them as DateTime? before deciding what to return.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            newSchema.Columns.Add(colvarCreatedOn)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            newSchema.Columns.Add(colvarModifiedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.String
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            newSchema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.String
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            newSchema.Columns.Add(colvarModifiedBy)
            
            ' BaseSchema is assigned only after all seven columns are added. The order of the Add
            ' calls fixes the indexes the *Column properties use, from 0 for Pk_CodAbate to 6 for
            ' ModifiedBy.
            BaseSchema = newSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_CodAbate",newSchema)
        End If
    End Sub
    
    ''' <summary>
    ''' Each call returns a new Query over this table, and reading Schema triggers the schema build
    ''' if it has not run yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Props"
    
    ''' <summary>
    ''' Each XmlAttribute name equals its column name, so XML serialization writes every column as
    ''' an attribute of the same name.
    ''' </summary>
    <XmlAttribute("Pk_CodAbate")>
    Public Property [Pk_CodAbate] As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.Pk_CodAbate)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_CodAbate, value)
        End Set
    End Property
    
    <XmlAttribute("Codigo")>
    Public Property [Codigo] As String
        Get
            Return GetColumnValue(Of String)(Columns.Codigo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Codigo, value)
        End Set
    End Property
    
    <XmlAttribute("Designacao")>
    Public Property [Designacao] As String
        Get
            Return GetColumnValue(Of String)(Columns.Designacao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Designacao, value)
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")>
    Public Property [CreatedOn] As DateTime
        Get
            ' A null CreatedOn comes back as 1 January 1900 rather than Nothing, so this property
            ' alone cannot tell a null column from that date; CreatedOnHasValue makes the
            ' distinction.
            Dim item As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not item.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return item.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when the stored value is not null. The setter has three outcomes: False
    ''' writes null, True on a null column writes 1900-01-01, and True on a column that already
    ''' holds a date leaves it unchanged.
    ''' </summary>
    <XmlIgnore()>
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            ' Example: with CreatedOn null, setting True stores 1900-01-01; CreatedOn then returns
            ' that date and CreatedOnHasValue reads True.
            Dim item = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And item Is Nothing then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    
    <XmlAttribute("ModifiedOn")>
    Public Property [ModifiedOn] As DateTime
        Get
            ' Same null-to-1900 mapping as CreatedOn, applied to ModifiedOn.
            Dim item As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not item.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return item.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Same three-way setter as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
    <XmlIgnore()>
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            Dim item = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And item Is Nothing then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedBy")>
    Public Property [CreatedBy] As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    
    <XmlAttribute("ModifiedBy")>
    Public Property [ModifiedBy] As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    
#End Region
    
#Region "Typed Columns"

	#Region "ActiveRecord Methods"
		''' <summary>
		''' Builds a fresh record, so the parameterless constructor's defaults apply, then copies
		''' every argument except the key and saves the record as an insert. The name passed to Save
		''' comes from the web request's user when an HttpContext exists, otherwise from the
		''' thread's current principal.
		''' </summary>
		Public Shared Sub Insert(ByVal varCodigo As String,ByVal varDesignacao As String,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)	
			Dim item As New I_CodAbate()
			
					
			item.Codigo=varCodigo
			item.Designacao=varDesignacao
			item.CreatedOn=varCreatedOn
			item.ModifiedOn=varModifiedOn
			item.CreatedBy=varCreatedBy
			item.ModifiedBy=varModifiedBy        
			if System.Web.HttpContext.Current isNot Nothing Then
		           item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		        Else
		           item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		        End If
		End Sub    
					
		''' <summary>
		''' Updates without reading the row first: a new object receives the key and all six values,
		''' and every value is saved. The date parameters are non-nullable, so this path cannot
		''' write null to CreatedOn or ModifiedOn.
		''' </summary>
		Public Shared Sub Update(ByVal varPk_CodAbate As Integer, ByVal varCodigo As String,ByVal varDesignacao As String,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)
		    Dim item As New I_CodAbate()
				
			item.Pk_CodAbate = varPk_CodAbate		
			item.Codigo=varCodigo
			item.Designacao=varDesignacao
			item.CreatedOn=varCreatedOn
			item.ModifiedOn=varModifiedOn
			item.CreatedBy=varCreatedBy
			item.ModifiedBy=varModifiedBy
			
			' The constructor's MarkNew left the object flagged as new; clearing IsNew makes Save
			' update the row with varPk_CodAbate instead of inserting one.
			item.IsNew = False 
		    ' Same choice of identity name as in Insert: the HttpContext user when one exists,
		    ' otherwise the thread principal.
		    If System.Web.HttpContext.Current isNot Nothing Then
		      item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		    Else
		      item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		    End If
		End Sub
        
	#End Region

	#Region "Columns Struct"
	''' <summary>
	''' The shared name strings used by every property accessor; each one has to equal the
	''' ColumnName set in GetTableSchema, or reads and writes miss the column.
	''' </summary>
	Public Structure Columns
		 Public Padding As Integer
		
		Public Shared Pk_CodAbate As String = "Pk_CodAbate"
        Public Shared Codigo As String = "Codigo"
        Public Shared Designacao As String = "Designacao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure
		
    
	#End Region	
		
	#Region "Columns Default Properties"
		''' <summary>
		''' Index-based: Columns(0) is the key only while Pk_CodAbate is the first column added in
		''' GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property Pk_CodAbateColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(0)
        End Get
        End Property
        
        Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(1)
        End Get
        End Property
        
        Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(2)
        End Get
        End Property
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(3)
        End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(4)
        End Get
        End Property
        
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(5)
        End Get
        End Property
        
        ''' <summary>
        ''' Index 6 is the last column added; as with the other *Column properties, reading it goes
        ''' through Schema and so builds the schema on first use.
        ''' </summary>
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
        Return Schema.Columns(6)
        End Get
        End Property
        
	#End Region
    
#End Region

#Region "Shared Query Methods"
	
#End Region


End Class
#End Region

End Namespace
