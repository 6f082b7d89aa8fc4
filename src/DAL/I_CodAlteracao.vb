' Pairs a collection class with an ActiveRecord class for a table with an integer auto-increment
' key, a code, a designation and four audit columns. The collection loads items through its
' ActiveList base and can then prune itself in memory with Filter, which reads each item's
' properties by reflection using the column names in its where conditions. The record class builds
' its schema on first use, registers it with the Inventario provider, and exposes typed properties
' that read and write through the name strings in Columns. Shared Insert and Update build an
' instance and save it under the current identity name.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
#Region "Collection"
'<summary>
'Collection of I_CodAlteracao
'</summary>
<Serializable()>
Public Class I_CodAlteracaoCollection
    Inherits ActiveList(Of I_CodAlteracao, I_CodAlteracaoCollection)
    Public Sub New()
    
    End Sub 
    
    
    ''' <summary>
    ''' Removes, in place, every item that fails an Equals where condition, and returns the same
    ''' collection rather than a copy. Conditions with any other Comparison never remove an item.
    ''' </summary>
    Public Function Filter() As I_CodAlteracaoCollection
        ' Walks backwards so that removing item i leaves unchanged the indexes 0 to i-1 that are
        ' still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_CodAlteracao = Me(i)
            For Each whereItem As Where In wheres
                Dim shouldRemove As Boolean = False
                ' The where condition's ColumnName is looked up as a property name; the property
                ' names of I_CodAlteracao match its seven column names.
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereItem.ColumnName)
                If (prop.CanRead) Then
                    Dim val = prop.GetValue(item, Nothing)
                    Select Case whereItem.Comparison
                    Case Comparison.Equals
                        ' Object.Equals also compares types: an Integer property value 5 against a
                        ' Long parameter 5 counts as unequal, so the item is removed.
                        shouldRemove = Not Object.Equals(val, whereItem.ParameterValue)
                        Exit Select
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' One failed condition is enough, so the remaining conditions are skipped and
                    ' the item cannot be removed a second time.
                    Exit For 'exit the where loop
                End If
            Next
        Next
        Return Me
    End Function
End Class

#End Region

#Region "Table Struct"
<Serializable()>
Public Class I_CodAlteracao
    Inherits ActiveRecord(Of I_CodAlteracao)
    
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Creates an unsaved record: schema first, then SetDefaults, then MarkNew, so that Save
    ''' performs an insert.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Passing False applies no defaults at all, unlike the parameterless constructor; in both
    ''' cases the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults = True Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Default step shared by three constructors, always run before any load.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Schema and defaults are set before LoadByKey fills the record from the row with this key.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads by any column name and value; columnName is a table column name such as those in
    ''' Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Shared so that Schema can call it without an instance; it forwards to GetTableSchema, which
    ''' is guarded by IsSchemaInitialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    
    ''' <summary>
    ''' Lazy: the first read of Schema builds it, so CreateQuery and the *Column properties work
    ''' without an instance.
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
    ''' The IsSchemaInitialized guard stops the constructors, which all call this, from rebuilding
    ''' the column list each time.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim newSchema As TableSchema.Table = New TableSchema.Table("I_CodAlteracao", TableType.Table, DataService.GetInstance("Inventario"))
            newSchema.Columns = New TableSchema.TableColumnCollection()
            newSchema.SchemaName = "dbo"
            'columns
            
            Dim colvarPkCodAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarPkCodAlteracao.ColumnName = "Pk_CodAlteracao"
            colvarPkCodAlteracao.DataType = DbType.Int32
            colvarPkCodAlteracao.MaxLength = 0
            ' The database generates the key, so Insert leaves it unset.
            colvarPkCodAlteracao.AutoIncrement = true
            colvarPkCodAlteracao.IsNullable = false
            colvarPkCodAlteracao.IsPrimaryKey = true
            colvarPkCodAlteracao.IsForeignKey = false
            colvarPkCodAlteracao.IsReadOnly = false
            newSchema.Columns.Add(colvarPkCodAlteracao)
            
            Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
            colvarCodigo.ColumnName = "Codigo"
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
            
            ' The date and user audit columns are all nullable; the date properties below depend
            ' on this.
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
            
            ' Assigned after all seven columns are added in the order the *Column properties
            ' index, 0 for the key to 6 for ModifiedBy; moving an Add call shifts those indexes.
            BaseSchema = newSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_CodAlteracao",newSchema)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a new Query over this table on each call.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Props"
    
    ''' <summary>
    ''' XmlAttribute names equal the column names, so each column serializes as an attribute of the
    ''' same name.
    ''' </summary>
    <XmlAttribute("Pk_CodAlteracao")>
    Public Property [Pk_CodAlteracao] As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.Pk_CodAlteracao)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_CodAlteracao, value)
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
            ' A null column is returned as 1 January 1900, which hides the difference between null
            ' and that date; CreatedOnHasValue exposes it.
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
    ''' Getter is True only for a non-null value. Setter: False writes null; True writes 1900-01-01
    ''' only when the column is null, and leaves an existing date as it is.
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
            ' Example: if CreatedOn already holds a date, setting True changes nothing; if it is
            ' null, CreatedOn afterwards reads 1900-01-01.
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
            ' Same null-to-1900 mapping as CreatedOn.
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
    ''' Mirrors CreatedOnHasValue for ModifiedOn.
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
		''' New record with constructor defaults, then every argument except the key, saved as an
		''' insert. The identity name comes from the HttpContext user inside a web request,
		''' otherwise from the thread's current principal.
		''' </summary>
		Public Shared Sub Insert(ByVal varCodigo As String,ByVal varDesignacao As String,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)	
			Dim item As New I_CodAlteracao()
			
					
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
		''' No prior read: a fresh object gets the key and all six values, and every value is saved.
		''' The non-nullable date parameters mean this path never stores null dates.
		''' </summary>
		Public Shared Sub Update(ByVal varPk_CodAlteracao As Integer, ByVal varCodigo As String,ByVal varDesignacao As String,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)
		    Dim item As New I_CodAlteracao()
				
			item.Pk_CodAlteracao = varPk_CodAlteracao		
			item.Codigo=varCodigo
			item.Designacao=varDesignacao
			item.CreatedOn=varCreatedOn
			item.ModifiedOn=varModifiedOn
			item.CreatedBy=varCreatedBy
			item.ModifiedBy=varModifiedBy
			
			' Undoes the constructor's MarkNew so that Save updates the row with
			' varPk_CodAlteracao instead of inserting a new one.
			item.IsNew = False 
		    If System.Web.HttpContext.Current isNot Nothing Then
		      item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		    Else
		      item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		    End If
		End Sub
        
	#End Region

	#Region "Columns Struct"
	''' <summary>
	''' Name strings used by the property accessors and by the column-value constructor; each must
	''' match a ColumnName from GetTableSchema.
	''' </summary>
	Public Structure Columns
		 Public Padding As Integer
		
		Public Shared Pk_CodAlteracao As String = "Pk_CodAlteracao"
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
		''' Position 0 holds the key only while it is the first column added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property Pk_CodAlteracaoColumn() As TableSchema.TableColumn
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
        ''' Position 6 is the last column added; reading it builds the schema through Schema if
        ''' needed.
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
