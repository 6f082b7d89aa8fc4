' Maps the I_TipoDespesaAquisicao table (key, description and four audit columns) onto a SubSonic
' ActiveRecord. The table schema is built once and kept in the shared BaseSchema. Every
' constructor calls SetSQLProps first, and the Schema property does so when BaseSchema is empty,
' so column metadata exists before any value is read, loaded or saved. Properties read and write
' row values through the column-name strings in the Columns structure, while the typed column
' accessors pick schema columns by position. The shared Insert and Update helpers fill a fresh
' instance and save it under the current user's name, taken from the web request when there is one
' and from the thread principal otherwise.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_TipoDespesaAquisicao table.
''' </summary>
<Serializable()> _
Public Class I_TipoDespesaAquisicao
    Inherits ActiveRecord(Of I_TipoDespesaAquisicao)
#Region "Constructors"

    ''' <summary>
    ''' Creates an unsaved record with the schema's default values; MarkNew flags it so that saving
    ''' it inserts a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the parameterless
    ''' constructor, which always calls SetDefaults; when True, ForceDefaults is used instead.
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
    ''' Schema and defaults are prepared before LoadByKey reads the row whose primary key
    ''' Pk_TipoDespesaAquisicao matches keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column; for example (Columns.Descricao, "Frete") looks up by that description
    ''' text. Pass names from the Columns structure so they match the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

    ''' <summary>
    ''' Protected and shared so both the constructors and the Schema property can make sure the
    ''' schema exists; it does nothing once IsSchemaInitialized is true.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on first access if no constructor has run yet, so static callers such as
    ''' CreateQuery and the typed column accessors get a schema even before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema As TableSchema.Table
      Get
         If BaseSchema Is Nothing Then
            SetSQLProps()
         End If
         Return BaseSchema
      End Get
    End Property
    
	

    Private Shared Sub GetTableSchema() 
        ' This guard keeps the columns from being added, and the schema from being registered, a
        ' second time.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_TipoDespesaAquisicao", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPk_TipoDespesaAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPk_TipoDespesaAquisicao.ColumnName = "Pk_TipoDespesaAquisicao"
            colvarPk_TipoDespesaAquisicao.DataType = DbType.Int32
            colvarPk_TipoDespesaAquisicao.MaxLength = 0
            ' The database generates the key, which is why Insert never sets
            ' Pk_TipoDespesaAquisicao.
            colvarPk_TipoDespesaAquisicao.AutoIncrement = true
            colvarPk_TipoDespesaAquisicao.IsNullable = false
            colvarPk_TipoDespesaAquisicao.IsPrimaryKey = true
            colvarPk_TipoDespesaAquisicao.IsForeignKey = false
            colvarPk_TipoDespesaAquisicao.IsReadOnly = false
            schema.Columns.Add(colvarPk_TipoDespesaAquisicao)
            
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            ' Descricao is stored as non-Unicode text of up to 250 characters, while CreatedBy and
            ' ModifiedBy below use Unicode DbType.String with the same limit.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 250
            colvarDescricao.AutoIncrement = false
            colvarDescricao.IsNullable = true
            colvarDescricao.IsPrimaryKey = false
            colvarDescricao.IsForeignKey = false
            colvarDescricao.IsReadOnly = false
            schema.Columns.Add(colvarDescricao)
            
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
            colvarCreatedBy.DataType = DbType.[String]
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.[String]
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            schema.Columns.Add(colvarModifiedBy)
            
            ' The Schema property and the typed column accessors return this same object.
            BaseSchema = schema
            'add this schema to the provider
            '(so we can query it by string)
            DataService.Providers("Inventario").AddSchema("I_TipoDespesaAquisicao",schema)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a new Query over this table on each call, built on the lazily created Schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
          
    <XmlAttribute("Pk_TipoDespesaAquisicao")> _
    Public Property Pk_TipoDespesaAquisicao As Integer
	    Get
		    Return GetColumnValue(Of Integer)(Columns.Pk_TipoDespesaAquisicao)
		End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_TipoDespesaAquisicao, value)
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
      
	  
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
	    Get
            ' A null CreatedOn is reported as 1 January 1900, so the getter alone cannot tell a
            ' null from that date; CreatedOnHasValue can.
            Dim propValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not propValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return propValue.Value
		End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting False stores null. Setting True stores 1 January 1900 only when the column is null
    ''' and otherwise leaves the existing date. Reading it reports whether the column holds a date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
      
	  
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
	    Get
            ' Same null-to-1900 rule as CreatedOn; check ModifiedOnHasValue to tell a real date
            ' from a null.
            Dim propValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not propValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return propValue.Value
		End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
      
	  
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
	    Get
		    Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
      
	
#End Region

#Region "ForeignKey Properties"

#End Region


#Region "Helpers"
    ''' <summary>
    ''' Inserts a new row from the given values. No key is passed because the database generates it,
    ''' and the new key is not returned because the instance is discarded after saving.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
        Dim item As New I_TipoDespesaAquisicao()
		
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.ModifiedOn = varModifiedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedBy = varModifiedBy
        
	
        ' HttpContext.Current is Nothing outside an ASP.NET request, so non-web callers fall back
        ' to the identity on the current thread.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
    End Sub
    
    ''' <summary>
    ''' Overwrites every column of the row with key varPk_TipoDespesaAquisicao without loading it
    ''' first, so each argument is written as given.
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_TipoDespesaAquisicao As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
        Dim item As New I_TipoDespesaAquisicao()
        
            item.Pk_TipoDespesaAquisicao = varPk_TipoDespesaAquisicao
              
            item.Descricao = varDescricao
              
            item.CreatedOn = varCreatedOn
              
            item.ModifiedOn = varModifiedOn
              
            item.CreatedBy = varCreatedBy
              
            item.ModifiedBy = varModifiedBy
              
        ' Clearing IsNew makes Save issue an update on the key set above instead of an insert.
        item.IsNew = false
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
    End Sub
#End Region

#Region "Typed Columns"
    ''' <summary>
    ''' These accessors index Schema.Columns by position, so they depend on the order in which
    ''' GetTableSchema adds columns: 0 key, 1 Descricao, 2 CreatedOn, 3 ModifiedOn, 4 CreatedBy, 5
    ''' ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property Pk_TipoDespesaAquisicaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name constants used by the property accessors and available to callers for queries or
    ''' LoadByParam; each must match a ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, which this field
        ''' provides; the names below are shared.
        ''' </summary>
        Dim Reserved As Integer
        Public Shared Pk_TipoDespesaAquisicao As String = "Pk_TipoDespesaAquisicao"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedBy As String = "ModifiedBy"
        
    End Structure
#End Region
End Class
End Namespace
