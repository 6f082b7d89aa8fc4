' Maps the dbo table I_MotivoAbate of the "Inventario" data provider to a SubSonic active record.
' The table definition is built once, on demand, by GetTableSchema, kept in BaseSchema and
' registered with the provider. Each constructor calls SetSQLProps first so that the schema exists
' before defaults are applied or a row is loaded. Typed properties read and write column values by
' the names in the Columns structure, and each nullable date is exposed as a DateTime plus a
' HasValue flag. The shared Insert and Update methods build a record from parameters and save it
' under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
<Serializable()> _
Public Class I_MotivoAbate
    Inherits ActiveRecord(Of I_MotivoAbate)
#Region " Default Settings "

    ''' <summary>
    ''' Wraps the base SetDefaults; three of the four constructors call it, but the Boolean one does
    ''' not.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Creates an unsaved record with defaults applied; MarkNew makes a later Save insert a row
    ''' rather than update one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is False, no defaults are applied at all; when True, ForceDefaults
    ''' is used instead of SetDefaults.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then ForceDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Defaults are applied before LoadByKey, so the loaded row's values are set on top of them;
    ''' the record is not marked new here.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same as the key constructor, but the row is chosen by any column name and value instead of
    ''' the primary key.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Schema building is shared, so the constructors and the Schema property can reach it without
    ''' an instance.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema on first access if nothing has been stored yet, so CreateQuery and the
    ''' typed column properties work before any record is constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

#Region " Schema Builder "

    Private Shared Sub GetTableSchema()
        ' The guard keeps the table from being rebuilt and registered with the provider more than
        ' once.
        If Not IsSchemaInitialized Then
            Dim schemaTable As New TableSchema.Table("I_MotivoAbate", TableType.Table, DataService.GetInstance("Inventario"))
            ' The order of the Add calls below fixes the positions that the typed column
            ' properties read: PK_MotivoAbate is 0, Descricao 1, CreatedOn 2, CreatedBy 3,
            ' ModifiedOn 4, ModifiedBy 5, DeletedOn 6 and DeletedBy 7. Reordering these blocks
            ' would make those properties return the wrong column.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            '-------------------------------------------------------------------------------------
            Dim colvarPkMotivoAbate As New TableSchema.TableColumn(schemaTable)
            ' The primary key is an auto-increment, non-nullable Int32; MaxLength is 0 for
            ' non-string columns.
            colvarPkMotivoAbate.ColumnName = "PK_MotivoAbate"
            colvarPkMotivoAbate.DataType = DbType.Int32
            colvarPkMotivoAbate.MaxLength = 0
            colvarPkMotivoAbate.AutoIncrement = True
            colvarPkMotivoAbate.IsNullable = False
            colvarPkMotivoAbate.IsPrimaryKey = True
            colvarPkMotivoAbate.IsForeignKey = False
            colvarPkMotivoAbate.IsReadOnly = False
            schemaTable.Columns.Add(colvarPkMotivoAbate)

            Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            ' AnsiString is a non-Unicode string; values are limited to 255 characters and may be
            ' null.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)

            ' The three date columns (created, modified, deleted) are nullable DateTime; each is
            ' paired with a nullable AnsiString "By" column of at most 250 characters.
            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            ' Storing the table in BaseSchema lets the Schema property return it without building
            ' it again.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_MotivoAbate", schemaTable)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Goes through Schema, so a query can be created even if no record has been constructed yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props "

    ''' <summary>
    ''' Every property reads and writes through GetColumnValue or SetColumnValue, keyed by the names
    ''' in Columns. XmlAttribute makes XML serialization write each column as an attribute with the
    ''' column's name.
    ''' </summary>
    <XmlAttribute("PK_MotivoAbate")> _
          Public Property PK_MotivoAbate() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_MotivoAbate)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_MotivoAbate, value)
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
            ' A null CreatedOn is reported as 1 January 1900 instead of failing, so this getter
            ' cannot tell null from a stored 1900-01-01; use CreatedOnHasValue for that.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then Return New DateTime(1900, 1, 1)
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML output, since it is derived from CreatedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores null. Setting True fills in 1 January 1900 only when the column
            ' is currently null, so an existing date is kept. For example, setting False and then
            ' True leaves 1900-01-01, not the earlier date.
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue = False Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
            ' Uses the same null-to-1900 rule as CreatedOn.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then Return New DateTime(1900, 1, 1)
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Uses the same set and clear rules as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue = False Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

    <XmlAttribute("DeletedOn")> _
      Public Property DeletedOn() As DateTime
        Get
            ' Uses the same null-to-1900 rule as CreatedOn.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then Return New DateTime(1900, 1, 1)
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Uses the same set and clear rules as CreatedOnHasValue, applied to DeletedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value = True And GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue = False Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
          Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region " ObjectDataSource support "

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor applies defaults and marks the record new, so Save
        ' inserts. Because the date parameters are non-nullable DateTime, every date column
        ' receives a value and none can be stored as null through this method.
        Dim item As New I_MotivoAbate
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy


        ' Save is given the signed-in web user's name when running inside an HTTP request, and
        ' otherwise the current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_MotivoAbate As Int32, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a fresh record instead of loading the existing row, so every column is replaced
        ' by a parameter value, including the Created and Deleted fields.
        Dim item As New I_MotivoAbate()
        item.PK_MotivoAbate = varPK_MotivoAbate
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy


        ' The constructor marked the record new; clearing IsNew makes Save update the row matching
        ' PK_MotivoAbate instead of inserting a new row.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Typed Columns "

    ''' <summary>
    ''' Each typed column is looked up by its position in Schema.Columns, which depends on the order
    ''' of the Add calls in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_MotivoAbateColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' These names must match the ColumnName values set in GetTableSchema, because the properties
    ''' look up column values by these strings.
    ''' </summary>
    Public Structure Columns
        Dim x As Int32
        Public Shared PK_MotivoAbate As String = "PK_MotivoAbate"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure

#End Region

End Class
End Namespace
