' Maps the dbo.I_Piso table of the Inventario provider to an active-record class, I_Piso, and a
' matching list class. Every constructor and the Schema property pass through SetSQLProps into
' GetTableSchema. That method builds the column metadata and stores it in BaseSchema, and the
' typed column properties later read it back by position. Row values are read and written through
' GetColumnValue and SetColumnValue, keyed by the strings in Columns. The nullable dates and
' FK_Edificio appear as plain values, each paired with a HasValue flag. The shared Insert and
' Update fill a fresh record and save it under the current user's name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL

    ''' <summary>
    ''' Strongly-typed collection for the I_Piso class.
    ''' </summary>
    <Serializable()> _
    Partial Public Class I_PisoCollection
        Inherits ActiveList(Of I_Piso, I_PisoCollection)
        Public Sub New()
        End Sub
        
    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_Piso table.
    ''' </summary>
    <Serializable()> _
    Public Class I_Piso
        Inherits ActiveRecord(Of I_Piso)
    
#Region ".ctors and Default Settings"
    
        ''' <summary>
        ''' Creates a blank record. The schema is ensured first so that SetDefaults and the column
        ''' lookups have metadata to work with. MarkNew then flags the record so that a later Save
        ''' inserts a row instead of updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' When useDatabaseDefaults is False, neither ForceDefaults nor SetDefaults runs, so the
        ''' columns start with no defaults at all. In both branches the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Keeps the default-setting step in one place for the constructors that take no flag.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Loads an existing row by primary key. SetDefaults runs first and its values are then
        ''' replaced by what LoadByKey reads. Unlike the blank-record constructors, this one never
        ''' calls MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by any column instead of the key. columnName is expected to be one of the Columns
        ''' strings, for example New I_Piso(I_Piso.Columns.Descricao, someText).
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Shared, and called from every constructor and from Schema, so the table metadata exists
        ''' before any instance touches a column.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Lazy guard, so callers that only need metadata (CreateQuery and the typed column
                ' properties) work before any instance has been built.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
        
        Private Shared Sub GetTableSchema()		
            ' The column block runs only while IsSchemaInitialized is false, so repeated
            ' construction does not rebuild or re-register the table.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_Piso", TableType.Table, DataService.GetInstance("Inventario"))
                ' Starts from an empty collection; the Add calls below fix each column's index.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPKPiso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' The key column is AutoIncrement and non-nullable, which is why the PK_Piso
                ' getter reads a plain Integer with no null fallback.
                colvarPKPiso.ColumnName = "PK_Piso"
                colvarPKPiso.DataType = DbType.Int32
                colvarPKPiso.MaxLength = 0
                colvarPKPiso.AutoIncrement = True
                colvarPKPiso.IsNullable = False
                colvarPKPiso.IsPrimaryKey = True
                colvarPKPiso.IsForeignKey = False
                colvarPKPiso.IsReadOnly = False
                ' Columns are added in a fixed order. PK_PisoColumn through FK_EdificioColumn read
                ' them back by index 0 to 6, so inserting or moving a block here changes what
                ' those properties return.
                schema.Columns.Add(colvarPKPiso)
                
                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                ' Descricao holds at most 500 ANSI characters.
                colvarDescricao.MaxLength = 500
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                schema.Columns.Add(colvarDescricao)
                
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)
                
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                ' CreatedBy and ModifiedBy are capped at 50 ANSI characters here; the user name
                ' passed to Save in Insert and Update is not trimmed in this class.
                colvarCreatedBy.MaxLength = 50
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)
                
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)
                
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)
                
                Dim colvarFKEdificio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' FK_Edificio is nullable and has IsForeignKey set to False, so it is treated as a
                ' plain integer column. Its getter maps null to 0.
                colvarFKEdificio.ColumnName = "FK_Edificio"
                colvarFKEdificio.DataType = DbType.Int32
                colvarFKEdificio.MaxLength = 0
                colvarFKEdificio.AutoIncrement = False
                colvarFKEdificio.IsNullable = True
                colvarFKEdificio.IsPrimaryKey = False
                colvarFKEdificio.IsForeignKey = False
                colvarFKEdificio.IsReadOnly = False
                schema.Columns.Add(colvarFKEdificio)
                
                ' BaseSchema is set before the provider registration, so the Schema property
                ' returns this table from here on.
                BaseSchema = schema
                'add this schema to the provider
                DataService.Providers("Inventario").AddSchema("I_Piso",schema)
            End If
        End Sub
        
        Public Overloads Shared Function CreateQuery() As Query
            ' Builds a query over the lazily ensured schema, so no I_Piso instance is required.
            Return New Query(Schema)
        End Function
        
#End Region
        
#Region "Props"
          
        <XmlAttribute("PK_Piso")> _
        Public Property PK_Piso() As Integer
            Get
                ' The key is declared non-nullable, so it is read directly as Integer.
                Return GetColumnValue(Of Integer)(Columns.PK_Piso)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Piso, value)
            End Set
        End Property
          
        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' Null is mapped to 1 January 1900 instead of failing. Use CreatedOnHasValue to
                ' tell a stored 1900-01-01 from a null column.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If columnValue Is Nothing Then
                    Return New DateTime(1900,1,1)
                End If
                Return columnValue.Value
            End Get
            Set(ByVal value As DateTime)
                ' Any assigned DateTime is stored as a value. The only way to write null is
                ' CreatedOnHasValue = False.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column to null. True on a null column stores 1900-01-01, so the
                ' getter returns the same date it would have shown. True on a column that already
                ' has a value leaves it unchanged. Example: null, set True, CreatedOn reads
                ' 1900-01-01 and CreatedOnHasValue reads True.
                Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And hasValue Is Nothing Then
                    SetColumnValue(Columns.CreatedOn,New DateTime(1900,1,1))
                End If
            End Set
        End Property
          
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
          
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same null-to-1900-01-01 mapping as CreatedOn, so a null ModifiedOn and a stored
                ' 1900-01-01 read alike.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If columnValue Is Nothing Then
                    Return New DateTime(1900,1,1)
                End If
                Return columnValue.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Same three-way rule as CreatedOnHasValue: False nulls the column, True fills a
                ' null with 1900-01-01, and True with a value present changes nothing.
                Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And hasValue Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn,New DateTime(1900,1,1))
                End If
            End Set
        End Property
          
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
          
        <XmlAttribute("FK_Edificio")> _
        Public Property FK_Edificio() As Integer
            Get
                ' Null is returned as 0, so a stored 0 and a null column look the same here. Only
                ' FK_EdificioHasValue tells them apart.
                Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
                If columnValue Is Nothing Then
                    Return 0
                End If
                Return columnValue.Value
            End Get
            Set(ByVal value As Integer)
                ' Assigning 0 stores a real 0, not null.
                SetColumnValue(Columns.FK_Edificio, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_EdificioHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False nulls the column. True on a null column stores 0, so the getter's answer
                ' stays the same. True with a value already present changes nothing.
                Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
                If value = False Then
                    SetColumnValue(Columns.FK_Edificio, Nothing)
                ElseIf value And hasValue Is Nothing Then
                    SetColumnValue(Columns.FK_Edificio,0)
                End If
            End Set
        End Property
        
#End Region
        
        
#Region "ForeignKey Properties"
    
#End Region
	
		
		
		
		
#Region "Columns Struct"
        ''' <summary>
        ''' Column-name keys used by every property accessor. Each string must equal the ColumnName
        ''' given in GetTableSchema for the accessors to reach the intended column.
        ''' </summary>
        Public Structure Columns
            
            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member; x meets that
            ''' rule, while the Shared fields carry the names.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_Piso As String = "PK_Piso"
            Public Shared Descricao As String = "Descricao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared FK_Edificio As String = "FK_Edificio"
        End Structure
        
#End Region
    
        
        '------- Code from Controller START ----------
        '------- culture specific column explicitly typed Start ----------
#Region "Code from Controller Start"
    ''' <summary>
    ''' Builds a record that the constructor has already marked new, then sets every column except
    ''' PK_Piso, which is AutoIncrement. The date parameters are non-nullable DateTime values, so
    ''' this path always writes a date and never null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varFK_Edificio As Integer)
        Dim t As New I_Piso()
        t.Descricao = varDescricao
        t.CreatedOn = varCreatedOn
        t.CreatedBy = varCreatedBy
        t.ModifiedOn = varModifiedOn
        t.ModifiedBy = varModifiedBy
        t.FK_Edificio = varFK_Edificio

        ' Save receives a user name: the request user when an HttpContext is present, otherwise
        ' the name on the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            t.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            t.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPK_Piso As Integer,ByVal varDescricao As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varFK_Edificio As Integer)
        ' The row is not loaded first. A fresh instance receives the key and every column from the
        ' arguments, so CreatedOn and CreatedBy are overwritten with whatever the caller passes,
        ' just like the other columns.
        Dim t As New I_Piso()
        t.PK_Piso = varPK_Piso
        t.Descricao = varDescricao
        t.CreatedOn = varCreatedOn
        t.CreatedBy = varCreatedBy
        t.ModifiedOn = varModifiedOn
        t.ModifiedBy = varModifiedBy
        t.FK_Edificio = varFK_Edificio
        ' Clears the new flag set by the constructor, so Save targets the existing row identified
        ' by PK_Piso instead of inserting one.
        t.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            t.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            t.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

        '------- culture specific column explicitly typed  END  ----------
        '------- Code from Controller END ----------

#Region "Typed Columns"

        ''' <summary>
        ''' Each index must match the Add order in GetTableSchema: 0 PK_Piso, 1 Descricao, 2
        ''' CreatedOn, 3 CreatedBy, 4 ModifiedOn, 5 ModifiedBy, 6 FK_Edificio.
        ''' </summary>
        Public Shared ReadOnly Property PK_PisoColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EdificioColumn() As TableSchema.TableColumn
            Get
                ' The last index, 6, exists only because FK_Edificio is the seventh column added.
                ' Adding a column before it would shift this result.
                Return Schema.Columns(6)
            End Get
        End Property

#End Region
    End Class
End Namespace
