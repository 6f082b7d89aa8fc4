' Maps one table of the Inventario provider onto a SubSonic ActiveRecord: an auto-numbered integer
' key, a nullable school reference, a version string of up to 50 characters and four audit
' columns. Every constructor first builds the shared table schema, then either marks the record
' new or loads it by key or by a column value. Typed properties read and write column values
' through the base class, using the names held in the Columns structure. The shared Insert and
' Update helpers fill a fresh record and save it under the current user's name. The typed column
' accessors depend on the order in which the schema adds its columns.
Imports SubSonic
Imports System.Xml.Serialization
Imports System.Web

Namespace DAL
<Serializable()> _
Public Class D_Versao
  Inherits ActiveRecord(Of D_Versao)

#Region " Initialize & Schema "

  ''' <summary>
  ''' Builds the schema if needed, applies the defaults set in code, then marks the record new so a
  ''' later Save inserts it.
  ''' </summary>
  Public Sub New()
    SetSQLProps()
    InitSetDefaults()
    MarkNew()
  End Sub

  ''' <summary>
  ''' Unlike the parameterless constructor, this skips the code defaults. Passing True calls
  ''' ForceDefaults instead, while passing False leaves every column unset before the record is
  ''' marked new.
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
  ''' Defaults are applied before LoadByKey, so the loaded values overwrite them. Unlike the
  ''' parameterless constructor, MarkNew is not called here.
  ''' </summary>
  Public Sub New(ByVal keyID As Object)
    SetSQLProps()
    InitSetDefaults()
    LoadByKey(keyID)
  End Sub

  ''' <summary>
  ''' Loads by an arbitrary column and value instead of the key, so columnName has to match one of
  ''' the schema's column names.
  ''' </summary>
  Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
    SetSQLProps()
    InitSetDefaults()
    LoadByParam(columnName, columnValue)
  End Sub

  ''' <summary>
  ''' Shared by every constructor and by Schema, so the table description exists before any column
  ''' value is read or written.
  ''' </summary>
  Protected Shared Sub SetSQLProps()
    GetTableSchema()
  End Sub

  ''' <summary>
  ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the typed
  ''' column accessors work before any instance exists.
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
  ''' Runs the build only while the base class reports the schema as uninitialized. The Add order
  ''' below fixes the indexes used by the typed column accessors, so PK_Versao is 0 and ModifiedBy
  ''' is 6.
  ''' </summary>
  Private Shared Sub GetTableSchema()
    If Not IsSchemaInitialized Then
      'Schema declaration
      Dim schemaTable As New TableSchema.Table("D_Versao", TableType.Table, DataService.GetInstance("Inventario"))
      schemaTable.Columns = New TableSchema.TableColumnCollection()
      schemaTable.SchemaName = "dbo"
      'columns

      Dim colvarPK_Versao As New TableSchema.TableColumn(schemaTable)
      ' Marked auto-increment and primary key, so the database assigns the value on insert and the
      ' value identifies the row an update targets.
      colvarPK_Versao.ColumnName = "PK_Versao"
      colvarPK_Versao.DataType = DbType.Int32
      colvarPK_Versao.MaxLength = 0
      colvarPK_Versao.AutoIncrement = True
      colvarPK_Versao.IsNullable = False
      colvarPK_Versao.IsPrimaryKey = True
      colvarPK_Versao.IsForeignKey = False
      colvarPK_Versao.IsReadOnly = False
      schemaTable.Columns.Add(colvarPK_Versao)

      Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
      ' Declared as a nullable integer but not flagged as a foreign key, so the schema itself
      ' carries no relation to another table.
      colvarFK_Escola.ColumnName = "FK_Escola"
      colvarFK_Escola.DataType = DbType.Int32
      colvarFK_Escola.MaxLength = 0
      colvarFK_Escola.AutoIncrement = False
      colvarFK_Escola.IsNullable = True
      colvarFK_Escola.IsPrimaryKey = False
      colvarFK_Escola.IsForeignKey = False
      colvarFK_Escola.IsReadOnly = False
      schemaTable.Columns.Add(colvarFK_Escola)

      Dim colvarVersao As New TableSchema.TableColumn(schemaTable)
      colvarVersao.ColumnName = "Versao"
      ' AnsiString with MaxLength 50 describes a non-Unicode text column of at most 50 characters;
      ' the audit user columns below use the same shape.
      colvarVersao.DataType = DbType.AnsiString
      colvarVersao.MaxLength = 50
      colvarVersao.AutoIncrement = False
      colvarVersao.IsNullable = True
      colvarVersao.IsPrimaryKey = False
      colvarVersao.IsForeignKey = False
      colvarVersao.IsReadOnly = False
      schemaTable.Columns.Add(colvarVersao)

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
      colvarCreatedBy.MaxLength = 50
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
      colvarModifiedBy.MaxLength = 50
      colvarModifiedBy.AutoIncrement = False
      colvarModifiedBy.IsNullable = True
      colvarModifiedBy.IsPrimaryKey = False
      colvarModifiedBy.IsForeignKey = False
      colvarModifiedBy.IsReadOnly = False
      schemaTable.Columns.Add(colvarModifiedBy)

      ' Stored as the shared schema before it is registered, so Schema returns it from now on.
      ' AddSchema lets the Inventario provider resolve queries by the table name.
      BaseSchema = schemaTable
      'add this schema to the provider
      'so we can query it later
      DataService.Providers("Inventario").AddSchema("D_Versao", schemaTable)
    End If
  End Sub

  ''' <summary>
  ''' Builds a query over this table from Schema, which is created on demand if no record has been
  ''' constructed yet.
  ''' </summary>
  Public Shared Function CreateQuery() As Query
    Return New Query(Schema)
  End Function

#End Region

#Region " Props "

  ''' <summary>
  ''' The key is non-nullable, so it is read straight as Integer with no null fallback.
  ''' </summary>
  <XmlAttribute("PK_Versao")> _
  Public Property PK_Versao() As Integer
    Get
      Return GetColumnValue(Of Integer)(Columns.PK_Versao)
    End Get
    Set(ByVal value As Integer)
      SetColumnValue(Columns.PK_Versao, value)
    End Set
  End Property

  <XmlAttribute("FK_Escola")> _
  Public Property FK_Escola() As System.Int32
    Get
      ' A database null reads back as 0, so a caller cannot tell a null school reference from a
      ' stored zero without FK_EscolaHasValue.
      Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
      If ret.HasValue Then
        Return ret
      Else
        Return 0
      End If
    End Get
    Set(ByVal value As System.Int32)
      SetColumnValue(Columns.FK_Escola, value)
    End Set
  End Property

  ''' <summary>
  ''' Reports whether FK_Escola holds a value. Setting False writes a null; setting True writes 0
  ''' only when the column is null and otherwise keeps the current value. Example: with the column
  ''' null, setting True gives 0; with the column at 7, setting True leaves 7.
  ''' </summary>
  <XmlIgnore()> _
  Public Property FK_EscolaHasValue() As System.Boolean
    Get
      If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Escola).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As System.Boolean)
      Dim hasValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Escola)

      If Not value Then
        SetColumnValue(Columns.FK_Escola, Nothing)
      Else
        If value And Not hasValue.HasValue Then
          SetColumnValue(Columns.FK_Escola, CType(0, System.Int32))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("Versao")> _
  Public Property Versao() As System.String
    Get
      Return GetColumnValue(Of System.String)(Columns.Versao)
    End Get
    Set(ByVal value As System.String)
      SetColumnValue(Columns.Versao, value)
    End Set
  End Property


  ''' <summary>
  ''' A null CreatedOn reads back as 1 January 1900, the same date CreatedOnHasValue writes when
  ''' switched on from null, so this getter shows that date and a null alike.
  ''' </summary>
  <XmlAttribute("CreatedOn")> _
  Public Property CreatedOn() As DateTime
    Get
      Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
      If ret.HasValue Then
        Return ret
      Else
        Return New DateTime(1900, 1, 1)
      End If
    End Get
    Set(ByVal value As DateTime)
      SetColumnValue(Columns.CreatedOn, value)
    End Set
  End Property

  <XmlIgnore()> _
  Public Property CreatedOnHasValue() As Boolean
    Get
      If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

      If Not value Then
        SetColumnValue(Columns.CreatedOn, Nothing)
      Else
        If value And Not hasValue.HasValue Then
          SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("CreatedBy")> _
  Public Property CreatedBy() As System.String
    Get
      Return GetColumnValue(Of System.String)(Columns.CreatedBy)
    End Get
    Set(ByVal value As System.String)
      SetColumnValue(Columns.CreatedBy, value)
    End Set
  End Property

  ''' <summary>
  ''' Uses the same null mapping as CreatedOn: a null reads as 1 January 1900, and only
  ''' ModifiedOnHasValue tells the two apart.
  ''' </summary>
  <XmlAttribute("ModifiedOn")> _
  Public Property ModifiedOn() As DateTime
    Get
      Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
      If ret.HasValue Then
        Return ret
      Else
        Return New DateTime(1900, 1, 1)
      End If
    End Get
    Set(ByVal value As DateTime)
      SetColumnValue(Columns.ModifiedOn, value)
    End Set
  End Property

  <XmlIgnore()> _
  Public Property ModifiedOnHasValue() As Boolean
    Get
      If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

      If Not value Then
        SetColumnValue(Columns.ModifiedOn, Nothing)
      Else
        If value And Not hasValue.HasValue Then
          SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("ModifiedBy")> _
  Public Property ModifiedBy() As System.String
    Get
      Return GetColumnValue(Of System.String)(Columns.ModifiedBy)
    End Get
    Set(ByVal value As System.String)
      SetColumnValue(Columns.ModifiedBy, value)
    End Set
  End Property

#End Region

#Region " Inserts and Updates "

  ''' <summary>
  ''' Each argument is a non-nullable value type or a string, so the inserted row always gets a
  ''' school reference and both dates; a null for those columns cannot be written through this
  ''' helper. The saving user comes from the web request when one exists, otherwise from the thread
  ''' principal.
  ''' </summary>
  Public Shared Sub Insert(ByVal varFK_Escola As System.Int32, ByVal varVersao As System.String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As System.String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As System.String)
    Dim item As New D_Versao()

    item.FK_Escola = varFK_Escola
    item.Versao = varVersao
    item.CreatedOn = varCreatedOn
    item.CreatedBy = varCreatedBy
    item.ModifiedOn = varModifiedOn
    item.ModifiedBy = varModifiedBy

    If HttpContext.Current IsNot Nothing Then
      item.Save(HttpContext.Current.User.Identity.Name)
    Else
      item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
    End If
  End Sub

  ''' <summary>
  ''' Builds the record in memory without loading it first, so every column is overwritten with the
  ''' arguments, CreatedOn and CreatedBy included. varPK_Versao selects the row.
  ''' </summary>
  Public Shared Sub Update(ByVal varPK_Versao As Integer, ByVal varFK_Escola As System.Int32, ByVal varVersao As System.String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As System.String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As System.String)
    Dim item As New D_Versao()

    item.PK_Versao = varPK_Versao
    item.FK_Escola = varFK_Escola
    item.Versao = varVersao
    item.CreatedOn = varCreatedOn
    item.CreatedBy = varCreatedBy
    item.ModifiedOn = varModifiedOn
    item.ModifiedBy = varModifiedBy

    ' Clearing IsNew makes Save update the row with this key instead of inserting a new one.
    item.IsNew = False

    If HttpContext.Current IsNot Nothing Then
      item.Save(HttpContext.Current.User.Identity.Name)
    Else
      item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
    End If
  End Sub
#End Region

#Region " Typed Columns "

  ''' <summary>
  ''' These accessors are index-based and follow the Add order in GetTableSchema, so inserting or
  ''' moving a column there shifts every accessor below.
  ''' </summary>
  Public Shared ReadOnly Property PK_VersaoColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(0)
    End Get
  End Property

  Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(1)
    End Get
  End Property

  Public Shared ReadOnly Property VersaoColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(2)
    End Get
  End Property

  Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(3)
    End Get
  End Property

  Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(4)
    End Get
  End Property

  Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(5)
    End Get
  End Property

  Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(6)
    End Get
  End Property

#End Region

#Region " Columns Struct "

  ''' <summary>
  ''' Holds the column names passed to GetColumnValue and SetColumnValue; each must equal the
  ''' matching ColumnName string in GetTableSchema.
  ''' </summary>
  Public Structure Columns

    ''' <summary>
    ''' A Visual Basic structure needs at least one instance member, because all the names below are
    ''' Shared.
    ''' </summary>
    Dim Reserved As Integer

    Public Shared PK_Versao As String = "PK_Versao"
    Public Shared FK_Escola As String = "FK_Escola"
    Public Shared Versao As String = "Versao"
    Public Shared CreatedOn As String = "CreatedOn"
    Public Shared CreatedBy As String = "CreatedBy"
    Public Shared ModifiedOn As String = "ModifiedOn"
    Public Shared ModifiedBy As String = "ModifiedBy"

  End Structure

#End Region

End Class
End Namespace
