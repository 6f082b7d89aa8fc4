' Defines a typed collection of I_Entidade records with an in-memory filter, and an ActiveRecord
' class for the I_Edificio table in the "Inventario" data provider. Every I_Edificio constructor
' first calls SetSQLProps, which builds the seven-column table schema once, stores it in
' BaseSchema and registers it with the provider. Property getters and setters then read and write
' row values through GetColumnValue and SetColumnValue, using the names in the Columns structure
' as keys. The typed column accessors look columns up by position, so they rely on the order in
' which GetTableSchema adds them. The shared Insert and Update methods fill a fresh instance and
' save it under the current user's name.
Imports System 
Imports System.Collections.Generic 
Imports System.Collections.ObjectModel 
Imports System.Linq 
Imports System.Reflection 
Imports System.Xml.Serialization

Imports SubSonic 
Imports SubSonic.Schema 
Imports SubSonic.DataService 
Imports SubSonic.Utilities 
Imports InovarMais.Core

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_Entidade class.
''' </summary>
<Serializable()> _
Partial Public Class I_EntidadeCollection
    Inherits ActiveList(Of I_Entidade, I_EntidadeCollection)
    ' Public Functions 

    ''' <summary>
    '''  Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>I_EntidadeCollection</returns>
    Public Function Filter() As I_EntidadeCollection
        ' Walks the list from the last index down to 0, so removing the item at i never shifts an
        ' item that has not been visited yet.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Entidade = Me(i)
            ' Each item is checked against every condition in wheres, and the first condition it
            ' fails removes it.
            For Each where As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False

                ' The property is found by reflection, using the condition's column name as the
                ' property name on the item's runtime type.
                Dim prop As PropertyInfo = item.[GetType]().GetProperty(where.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)


                    ' Only the Equals comparison is handled. For any other comparison, remove
                    ' stays False and the item is kept.
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals treats two Nothing values as equal. It also compares
                            ' boxed values by type, so a boxed Integer 5 does not equal a boxed
                            ' Long 5.
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Leaves the conditions loop once the item is removed, so later conditions are
                    ' not checked against an item that is already gone.
                    Exit For
                End If
            Next
        Next
        ' Returns the same instance, now reduced in place, rather than a new collection.
        Return Me
    End Function
End Class

''' <summary>
''' An ActiveRecord class wrapping the I_Edificio table.
''' </summary>
<Serializable()> _
Partial Public Class I_Edificio
    Inherits ActiveRecord(Of I_Edificio)
    #Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Gives a new, unsaved record with the defaults from SetDefaults. MarkNew makes a later Save
    ''' insert a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Passing True applies ForceDefaults instead of SetDefaults. Passing False applies no defaults
    ''' at all, but the record is still marked new.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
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
    ''' Loads an existing row by primary key. There is no MarkNew call here, so the record's state
    ''' comes from the load.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads the row that matches one column value, for example ("Fk_Entidade", 3).
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Every constructor calls this first, so the schema exists before any column value is read or
    ''' written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
    #End Region
    
    #Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on first access if no constructor has run yet, so shared members such as
    ''' CreatedOnColumn work without an instance.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
    
    Private Shared Sub GetTableSchema()        
        
        ' The guard makes the schema build and its provider registration happen at most once per
        ' table.
        If Not IsSchemaInitialized Then        
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("I_Edificio", TableType.Table, DataService.GetInstance("Inventario"))
            ' Starts an empty column list. Columns are appended in a fixed order that the typed
            ' column accessors index by position.
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKEdificio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarPKEdificio.ColumnName = "PK_Edificio"
            colvarPKEdificio.DataType = DbType.Int32
            colvarPKEdificio.MaxLength = 0
            ' Auto-increment primary key: the database assigns the value, which is why Insert
            ' never sets PK_Edificio.
            colvarPKEdificio.AutoIncrement = true
            colvarPKEdificio.IsNullable = false
            colvarPKEdificio.IsPrimaryKey = true
            colvarPKEdificio.IsForeignKey = false
            colvarPKEdificio.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarPKEdificio)
            
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            ' Non-Unicode text of up to 500 characters, nullable.
            colvarDescricao.MaxLength = 500
            colvarDescricao.AutoIncrement = false
            colvarDescricao.IsNullable = true
            colvarDescricao.IsPrimaryKey = false
            colvarDescricao.IsForeignKey = false
            colvarDescricao.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarDescricao)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarModifiedBy)
            
            Dim colvarFk_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFk_Entidade.ColumnName = "Fk_Entidade"
            colvarFk_Entidade.DataType = DbType.Int32
            colvarFk_Entidade.MaxLength = 0
            colvarFk_Entidade.AutoIncrement = false
            colvarFk_Entidade.IsNullable = true
            colvarFk_Entidade.IsPrimaryKey = false
            ' Although the name suggests a link to another table, the column is declared here as a
            ' plain nullable integer and is not flagged as a foreign key.
            colvarFk_Entidade.IsForeignKey = false
            colvarFk_Entidade.IsReadOnly = false
		
            tblSchema.Columns.Add(colvarFk_Entidade)
            
            
            ' Sets BaseSchema before registering the schema, so both the Schema property and
            ' queries made through the provider see the same table definition.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Edificio",tblSchema)
        End If
    End Sub
    
    ''' <summary>
    ''' Each call returns a new Query over this table's schema, which triggers the lazy build if it
    ''' has not run.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
    #End Region
    
    #Region "Props"
    
    <XmlAttribute("PK_Edificio")> _
    Public Property PK_Edificio() As Integer
        Get
            ' Reads the auto-increment key. It is expected to be meaningful only once a row has
            ' been loaded or inserted.
            Return GetColumnValue(Of Integer)(Columns.PK_Edificio)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_Edificio, value)
        End Set
    End Property
      
    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
      
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null column reads as 1 January 1900, so a null value and a real 1900-01-01 look
            ' the same here. Use CreatedOnHasValue to tell them apart.
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn,value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() as Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing 
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes Nothing to the column. Setting True writes 1900-01-01 only when
            ' the column is currently null, so an existing date is kept.
            If not value Then
                SetColumnValue(Columns.CreatedOn,Nothing)
            ElseIf value And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                SetColumnValue(Columns.CreatedOn,new DateTime(1900,1,1))
            End If
        End Set
    End Property
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
      
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Like CreatedOn, a null column reads as 1 January 1900.
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn,value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() as Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing 
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to Nothing. Setting True fills in 1900-01-01 only if
            ' the column is null, and otherwise leaves the stored date unchanged.
            If not value Then
                SetColumnValue(Columns.ModifiedOn,Nothing)
            ElseIf value And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                SetColumnValue(Columns.ModifiedOn,new DateTime(1900,1,1))
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
      
    <XmlAttribute("Fk_Entidade")> _
    Public Property Fk_Entidade() As Integer
        Get
            ' A null column reads as 0 through GetValueOrDefault. Use Fk_EntidadeHasValue to tell
            ' null apart from a stored 0.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade).GetValueOrDefault()
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Fk_Entidade,value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property Fk_EntidadeHasValue() as Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade) Is Nothing 
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to Nothing. Setting True writes 0 only when the
            ' column is null.
            If not value Then
                SetColumnValue(Columns.Fk_Entidade,Nothing)
            ElseIf value And GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade) Is Nothing Then
                SetColumnValue(Columns.Fk_Entidade,0)
            End If
        End Set
    End Property
    
    #End Region
    
    
    #Region "ObjectDataSource support"
    
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varDescricao As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varFk_Entidade As Integer)
        ' The parameterless constructor applies defaults and marks the record new, so Save inserts
        ' a row. PK_Edificio is left for the database to assign.
        Dim item As I_Edificio = New I_Edificio()
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Fk_Entidade = varFk_Entidade
        
        ' The name recorded by Save comes from the web request's user when running under ASP.NET,
        ' and from the thread's principal otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_Edificio As Integer, varDescricao As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varFk_Entidade As Integer)
        ' Builds the record in memory instead of loading it, so every column listed below is
        ' overwritten from the arguments.
        Dim item As I_Edificio = New I_Edificio()
        item.PK_Edificio = varPK_Edificio
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Fk_Entidade = varFk_Entidade
        ' Clearing IsNew makes Save update the row with key varPK_Edificio instead of inserting a
        ' new one.
        item.IsNew = False
        
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    #End Region
    
    
    #Region "Typed Columns"
    
    Public Shared ReadOnly Property PK_EdificioColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is valid because PK_Edificio is the first column added in GetTableSchema.
            ' Reordering those Add calls would make these indexes point at the wrong columns.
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
            ' Index 2 is CreatedOn, the third column added in GetTableSchema.
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is ModifiedOn, the fifth column added.
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property Fk_EntidadeColumn() As TableSchema.TableColumn
        Get
            ' Index 6 is Fk_Entidade, the last of the seven columns added.
            Return Schema.Columns(6)
        End Get
    End Property
    
    #End Region
    
    
    #Region "Columns Struct"
    ''' <summary>
    ''' Holds the column-name strings that the properties pass to GetColumnValue and SetColumnValue.
    ''' Each one must match a ColumnName set in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        
        Dim x As Integer
        
        
        Public Shared PK_Edificio As String = "PK_Edificio"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Fk_Entidade As String = "Fk_Entidade"
        
    End Structure
    
    #End Region
End Class
End Namespace
