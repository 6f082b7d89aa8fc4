' Maps the dbo I_Sala table of the Inventario data provider onto a SubSonic ActiveRecord, with one
' typed property per column. Each constructor first builds the shared table schema once and
' registers it with the provider. It then either applies defaults and marks the record new, or
' loads an existing row by key or by one column value. Property getters and setters go through the
' base class column store using the names in the Columns structure, while the static column
' accessors index the schema by position. Insert and Update fill a fresh instance and save it
' under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_Sala table.
''' </summary>
<Serializable()> _
Public Class I_Sala
    Inherits ActiveRecord(Of I_Sala)
#Region ".ctors and Default Settings"


    ''' <summary>
    ''' The schema is set up before defaults are applied, because those base-class calls work from
    ''' the table's column list; MarkNew makes a later Save perform an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults False no defaults are applied at all, so the columns start empty;
    ''' with True the base class forces defaults in place of the ones InitSetDefaults would set.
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
    ''' Loads the row whose primary key equals keyID, after the schema and defaults have been set
    ''' up.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by a single column, for example Columns.Descricao with a description text; columnName
    ''' should be one of the names in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by Schema; the build it calls is guarded,
    ''' so repeated calls do no extra work.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first access, so static callers such as CreateQuery and the column
    ''' accessors work before any instance exists.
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
        ' The build runs only once per type; every later call, including those from constructors,
        ' skips straight past it.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("I_Sala", TableType.Table, DataService.GetInstance("Inventario"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"

            'columns

            Dim colvarPKSala As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            ' Columns are added in a fixed order, PK_Sala at index 0 through FK_Piso at index 6,
            ' and the positional accessors near the end of the class rely on that order, so adding
            ' or moving a column here shifts them.
            colvarPKSala.ColumnName = "PK_Sala"
            colvarPKSala.DataType = DbType.Int32
            colvarPKSala.MaxLength = 0
            ' AutoIncrement marks the key as generated by the database, so an insert leaves
            ' PK_Sala to the database.
            colvarPKSala.AutoIncrement = True
            colvarPKSala.IsNullable = False
            colvarPKSala.IsPrimaryKey = True
            colvarPKSala.IsForeignKey = False
            colvarPKSala.IsReadOnly = False
            tblSchema.Columns.Add(colvarPKSala)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            ' Descricao is a non-Unicode string of up to 500 characters; the audit name columns
            ' below allow 50.
            colvarDescricao.MaxLength = 500
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            tblSchema.Columns.Add(colvarDescricao)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)

            Dim colvarFKPiso As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKPiso.ColumnName = "FK_Piso"
            colvarFKPiso.DataType = DbType.Int32
            colvarFKPiso.MaxLength = 0
            colvarFKPiso.AutoIncrement = False
            colvarFKPiso.IsNullable = True
            colvarFKPiso.IsPrimaryKey = False
            colvarFKPiso.IsForeignKey = False
            colvarFKPiso.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKPiso)

            ' Once BaseSchema is set, the Schema property no longer calls SetSQLProps.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Sala", tblSchema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a new query bound to this table on each call; callers add their own conditions to
    ''' it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_Sala")> _
    Public Property PK_Sala() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Sala)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Sala, value)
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

    ''' <summary>
    ''' Dates are written as XML attributes while the HasValue flags are excluded, so a null date
    ''' serializes as 1 January 1900 and comes back as that real date.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn reads as 1 January 1900 rather than failing, so this getter cannot
            ' tell null from that date; CreatedOnHasValue can.
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not storedValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return storedValue.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores a database null; setting True fills in 1 January 1900 only when
            ' the column is null and otherwise leaves the stored date alone.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                CreatedOn = New DateTime(1900, 1, 1)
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
            ' Same null handling as CreatedOn: a null ModifiedOn reads as 1 January 1900.
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not storedValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return storedValue.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as CreatedOnHasValue, applied to ModifiedOn.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                ModifiedOn = New DateTime(1900, 1, 1)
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

    <XmlAttribute("FK_Piso")> _
    Public Property FK_Piso() As Integer
        Get
            ' A null FK_Piso reads as 0, which is also a storable value, so FK_PisoHasValue is the
            ' only way to tell the two apart.
            Dim storedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
            If Not storedValue.HasValue Then
                Return 0
            End If
            Return storedValue.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Piso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_PisoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' False clears FK_Piso to null; True on a null column stores 0 and otherwise keeps the
            ' current value.
            If Not value Then
                SetColumnValue(Columns.FK_Piso, Nothing)
            ElseIf value And GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso) Is Nothing Then
                FK_Piso = 0
            End If
        End Set
    End Property

#End Region

    '''<summary>
    ''' Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_Piso As Integer)
        ' The parameterless constructor marks the item new, so Save below inserts and the key is
        ' left to the database. Because the date and FK_Piso parameters are not nullable, this
        ' path never writes null to those columns.
        Dim item As New I_Sala()

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.FK_Piso = varFK_Piso

        ' Inside a web request the request user's name is passed to Save; outside one, the current
        ' thread principal's name is used.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_Sala As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_Piso As Integer)
        ' The record is built from the arguments without reading the row first, so every column,
        ' including CreatedOn and CreatedBy, is overwritten with what the caller passes.
        Dim item As New I_Sala()

        item.PK_Sala = varPK_Sala

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.FK_Piso = varFK_Piso

        ' Clearing IsNew makes Save update the row whose key is varPK_Sala instead of inserting a
        ' new one.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_SalaColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is PK_Sala only because it was the first column added in GetTableSchema; the
            ' accessors below follow that same order up to FK_Piso at 6.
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

    Public Shared ReadOnly Property FK_PisoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' Column names used by the property accessors and by LoadByParam callers; they must match the
    ''' ColumnName values set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and this field meets
        ''' that rule; the column names themselves are shared fields.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_Sala As String = "PK_Sala"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_Piso As String = "FK_Piso"
    End Structure

#End Region
End Class
End Namespace
