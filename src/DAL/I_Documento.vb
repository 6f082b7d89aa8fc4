' Maps rows of the I_Documento table in the Inventario data provider to an active-record object
' with typed properties, and offers shared helpers to insert, update and query those rows. Every
' constructor first calls SetSQLProps, which builds the nine-column table schema once, stores it
' in BaseSchema and registers it with the provider. Schema lookups, CreateQuery and the typed
' column accessors all read that shared schema. Property getters and setters go through
' GetColumnValue and SetColumnValue using the names in the Columns structure. Nullable integer and
' date columns are exposed as plain values, each with a companion HasValue flag.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
'''<summary>
''' This is an ActiveRecord class which wraps the I_Documento table.
'''</summary>
<Serializable()> _
Public Class I_Documento
    Inherits ActiveRecord(Of I_Documento)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record; the schema is ensured before defaults are applied, and MarkNew is
    ''' called last so the instance starts out marked new.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults, so defaults are
    ''' applied only through ForceDefaults when useDatabaseDefaults is True, and otherwise none at
    ''' all before MarkNew.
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
    ''' Loads an existing row by primary key value after the usual schema and default setup; unlike
    ''' the first two constructors it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same setup as the key constructor, but the row is looked up by the given column name and
    ''' value instead of the primary key.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by Schema; repeated calls do no work once
    ''' GetTableSchema's initialization guard has been passed.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema lazily, so shared members such as CreateQuery and the typed column
            ' accessors work even before any instance has been constructed.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' Guard so the columns are built and AddSchema is called only once; without it every
        ' construction would rebuild the schema and register it with the provider again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("I_Documento", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPk_Documento As New TableSchema.TableColumn(schema)
            ' Columns are added in a fixed order, and the typed column accessors read them by
            ' index 0 to 8, so inserting or reordering a column here shifts every accessor after
            ' it.
            colvarPk_Documento.ColumnName = "Pk_Documento"
            colvarPk_Documento.DataType = DbType.Int32
            colvarPk_Documento.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns it and
            ' Update must be given it explicitly.
            colvarPk_Documento.AutoIncrement = True
            colvarPk_Documento.IsNullable = False
            colvarPk_Documento.IsPrimaryKey = True
            colvarPk_Documento.IsForeignKey = False
            colvarPk_Documento.IsReadOnly = False
            schema.Columns.Add(colvarPk_Documento)

            Dim colvarFk_SubParteInventario As New TableSchema.TableColumn(schema)
            colvarFk_SubParteInventario.ColumnName = "Fk_SubParteInventario"
            colvarFk_SubParteInventario.DataType = DbType.Int32
            colvarFk_SubParteInventario.MaxLength = 0
            colvarFk_SubParteInventario.AutoIncrement = False
            ' Nullable in the table, which is why the property reads it as Nullable(Of Integer)
            ' and a separate HasValue property exposes the null state.
            colvarFk_SubParteInventario.IsNullable = True
            colvarFk_SubParteInventario.IsPrimaryKey = False
            colvarFk_SubParteInventario.IsForeignKey = False
            colvarFk_SubParteInventario.IsReadOnly = False
            schema.Columns.Add(colvarFk_SubParteInventario)

            Dim colvarSubParteInventario As New TableSchema.TableColumn(schema)
            colvarSubParteInventario.ColumnName = "SubParteInventario"
            colvarSubParteInventario.DataType = DbType.String
            colvarSubParteInventario.MaxLength = 50
            colvarSubParteInventario.AutoIncrement = False
            colvarSubParteInventario.IsNullable = True
            colvarSubParteInventario.IsPrimaryKey = False
            colvarSubParteInventario.IsForeignKey = False
            colvarSubParteInventario.IsReadOnly = False
            schema.Columns.Add(colvarSubParteInventario)

            Dim colvarDocumento As New TableSchema.TableColumn(schema)
            colvarDocumento.ColumnName = "Documento"
            colvarDocumento.DataType = DbType.Binary
            ' Int32.MaxValue leaves the binary document column effectively unbounded, unlike the
            ' 50 and 250 character limits on the text columns.
            colvarDocumento.MaxLength = 2147483647
            colvarDocumento.AutoIncrement = False
            colvarDocumento.IsNullable = True
            colvarDocumento.IsPrimaryKey = False
            colvarDocumento.IsForeignKey = False
            colvarDocumento.IsReadOnly = False
            schema.Columns.Add(colvarDocumento)

            Dim colvarNomeDocumento As New TableSchema.TableColumn(schema)
            colvarNomeDocumento.ColumnName = "NomeDocumento"
            colvarNomeDocumento.DataType = DbType.String
            colvarNomeDocumento.MaxLength = 250
            colvarNomeDocumento.AutoIncrement = False
            colvarNomeDocumento.IsNullable = True
            colvarNomeDocumento.IsPrimaryKey = False
            colvarNomeDocumento.IsForeignKey = False
            colvarNomeDocumento.IsReadOnly = False
            schema.Columns.Add(colvarNomeDocumento)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.String
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.String
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Assigned before registering with the provider, so the Schema property sees a
            ' non-Nothing value from this point on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Documento", schema)
        End If
    End Sub
    Public Shared Function CreateQuery() As Query
            ' Goes through the Schema property rather than BaseSchema, so a query can be created
            ' without any instance having been constructed.
            Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("Pk_Documento")> _
    Public Property Pk_Documento() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.Pk_Documento)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Pk_Documento, value)
        End Set
    End Property

    <XmlAttribute("Fk_SubParteInventario")> _
    Public Property Fk_SubParteInventario() As Integer
        Get
            ' A database null is mapped to 0, so through this property a null column and a stored
            ' 0 look the same; Fk_SubParteInventarioHasValue tells them apart.
            Dim ret = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SubParteInventario)
            Return If(ret Is Nothing, 0, ret)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Fk_SubParteInventario, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Fk_SubParteInventarioHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SubParteInventario).HasValue
        End Get
        Set(value As Boolean)
            Dim ret = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SubParteInventario)
            ' Setting False writes Nothing to the column; setting True only fills a null column
            ' with 0 and leaves an existing value untouched, so a stored 7 stays 7.
            If value = False Then
                SetColumnValue(Columns.Fk_SubParteInventario, Nothing)
            ElseIf value = True And ret Is Nothing Then
                SetColumnValue(Columns.Fk_SubParteInventario, 0)
            End If
        End Set
    End Property

    <XmlAttribute("SubParteInventario")> _
    Public Property SubParteInventario() As String
        Get
            Return GetColumnValue(Of String)(Columns.SubParteInventario)
        End Get
        Set(value As String)
            SetColumnValue(Columns.SubParteInventario, value)
        End Set
    End Property

    ''' <summary>
    ''' Serialized as an XML attribute, which XmlSerializer writes for a byte array as base64 text.
    ''' </summary>
    <XmlAttribute("Documento")> _
    Public Property Documento() As Byte()
        Get
            Return GetColumnValue(Of Byte())(Columns.Documento)
        End Get
        Set(value As Byte())
            SetColumnValue(Columns.Documento, value)
        End Set
    End Property

    <XmlAttribute("NomeDocumento")> _
    Public Property NomeDocumento() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeDocumento)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NomeDocumento, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads back as the fixed DateTime built here rather than Nothing, so
            ' CreatedOnHasValue is the only way to see that the column is actually null.
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            Return If(ret Is Nothing, New DateTime(1900, 1, 1), ret)
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' Same rules as Fk_SubParteInventarioHasValue, with the fixed DateTime used by the
            ' getter as the fill-in value when a null column is switched to True.
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And ret Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same null mapping as CreatedOn, with ModifiedOnHasValue exposing the real null
            ' state.
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            Return If(ret Is Nothing, New DateTime(1900, 1, 1), ret)
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Mirrors CreatedOnHasValue: False clears the column, True fills it only if it is
            ' currently null.
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And ret Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFk_SubParteInventario As Integer, ByVal varSubParteInventario As String, ByVal varDocumento As Byte(), ByVal varNomeDocumento As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
        ' The foreign key and both dates are passed as non-nullable values, so this method always
        ' writes them as values and cannot store a null in those columns.
        Dim item As New I_Documento()

        item.Fk_SubParteInventario = varFk_SubParteInventario
        item.SubParteInventario = varSubParteInventario
        item.Documento = varDocumento
        item.NomeDocumento = varNomeDocumento
        item.CreatedOn = varCreatedOn
        item.ModifiedOn = varModifiedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedBy = varModifiedBy

        ' The name passed to Save comes from the web request's user when running under ASP.NET,
        ' otherwise from the current thread's principal, so the same call works in web and non-web
        ' hosts.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_Documento As Integer, ByVal varFk_SubParteInventario As Integer, ByVal varSubParteInventario As String, ByVal varDocumento As Byte(), ByVal varNomeDocumento As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
        ' Builds a fresh instance instead of loading the row, so every column value sent to Save
        ' comes from the arguments, not from what is currently stored.
        Dim item As New I_Documento()

        item.Pk_Documento = varPk_Documento
        item.Fk_SubParteInventario = varFk_SubParteInventario
        item.SubParteInventario = varSubParteInventario
        item.Documento = varDocumento
        item.NomeDocumento = varNomeDocumento
        item.CreatedOn = varCreatedOn
        item.ModifiedOn = varModifiedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedBy = varModifiedBy

        ' The constructor marked the instance new; clearing IsNew makes Save treat it as the
        ' existing row identified by Pk_Documento instead of inserting a new one.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"


    Public Shared ReadOnly Property Pk_DocumentoColumn() As TableSchema.TableColumn
        Get
            ' The index must match the position at which GetTableSchema adds the column; Schema
            ' builds that schema on first use if needed.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_SubParteInventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property SubParteInventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DocumentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NomeDocumentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names for GetColumnValue, SetColumnValue and queries; each string must match the
    ''' ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure needs at least one instance member, and every name below is
        ''' Shared, so this field is what lets the structure compile.
        ''' </summary>
        Dim Reserved As Integer
        Public Shared Pk_Documento As String = "Pk_Documento"
        Public Shared Fk_SubParteInventario As String = "Fk_SubParteInventario"
        Public Shared SubParteInventario As String = "SubParteInventario"
        Public Shared Documento As String = "Documento"
        Public Shared NomeDocumento As String = "NomeDocumento"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

#End Region

End Class
End Namespace
