' Maps the I_Ano table of the Inventario data service onto a SubSonic ActiveRecord, with typed
' properties over its eight columns. GetTableSchema builds the table schema once, stores it in
' BaseSchema and registers it with the Inventario provider. Every constructor, the Schema property
' and CreateQuery reach that schema through SetSQLProps. Properties read and write column values
' by the names held in Columns. Each nullable non-string column pairs a typed property, which
' returns a fixed default when the column is null, with a HasValue flag that tells null apart from
' that default. The shared Insert and Update methods build a fresh record from their arguments and
' save it under the current user's name.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_Ano table.
''' </summary>
<Serializable()> _
Public Class I_Ano
    Inherits ActiveRecord(Of I_Ano)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Sets up a new unsaved record in order: the schema first, so that column values have a table
    ''' definition to live in, then the class defaults, then MarkNew, so that a later Save inserts
    ''' the row rather than updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With False, neither SetDefaults nor ForceDefaults runs, so the record starts without the
    ''' defaults that the parameterless constructor applies. With True, the database defaults are
    ''' forced instead.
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
    ''' Loads the row whose primary key equals keyID. Unlike the two constructors above, it does not
    ''' call MarkNew, so the record state is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column, for example New I_Ano(I_Ano.Columns.Ano, 5) matches on the Ano column.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Each constructor calls this, but GetTableSchema builds the schema only while
    ''' IsSchemaInitialized is false, so later calls do no building.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' This lazy path covers callers that touch the schema before any instance exists, such
            ' as CreateQuery or the shared *Column properties.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' This guard limits the schema build and the provider registration to a single pass.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("I_Ano", TableType.Table, DataService.GetInstance("Inventario"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns

            Dim colvarPk_Ano As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarPk_Ano.ColumnName = "Pk_Ano"
            colvarPk_Ano.DataType = DbType.Int32
            colvarPk_Ano.MaxLength = 0
            ' AutoIncrement marks the key as generated by the database, which is why Insert never
            ' assigns Pk_Ano.
            colvarPk_Ano.AutoIncrement = True
            colvarPk_Ano.IsNullable = False
            colvarPk_Ano.IsPrimaryKey = True
            colvarPk_Ano.IsForeignKey = False
            colvarPk_Ano.IsReadOnly = False
            tblSchema.Columns.Add(colvarPk_Ano)

            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            tblSchema.Columns.Add(colvarAno)

            Dim colvarFk_AnoLog As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFk_AnoLog.ColumnName = "Fk_AnoLog"
            ' Fk_AnoLog is typed DbType.String with at most 10 characters, unlike CreatedBy and
            ' ModifiedBy, which are AnsiString with at most 50.
            colvarFk_AnoLog.DataType = DbType.String
            colvarFk_AnoLog.MaxLength = 10
            colvarFk_AnoLog.AutoIncrement = False
            colvarFk_AnoLog.IsNullable = True
            colvarFk_AnoLog.IsPrimaryKey = False
            colvarFk_AnoLog.IsForeignKey = False
            colvarFk_AnoLog.IsReadOnly = False
            tblSchema.Columns.Add(colvarFk_AnoLog)

            Dim colvarBloqueado As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarBloqueado.ColumnName = "Bloqueado"
            colvarBloqueado.DataType = DbType.Boolean
            colvarBloqueado.MaxLength = 0
            colvarBloqueado.AutoIncrement = False
            colvarBloqueado.IsNullable = True
            colvarBloqueado.IsPrimaryKey = False
            colvarBloqueado.IsForeignKey = False
            colvarBloqueado.IsReadOnly = False
            tblSchema.Columns.Add(colvarBloqueado)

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

            ' BaseSchema is assigned here, so Schema returns this table from now on. The same
            ' table object is then registered under "I_Ano" with the provider it was created
            ' against.
            BaseSchema = tblSchema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Ano", tblSchema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Each call returns a new Query bound to the schema, and building the schema first through
    ''' Schema if no instance has done so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    <XmlAttribute("Pk_Ano")> _
    Public Property Pk_Ano() As Integer
        Get
            ' Pk_Ano is not nullable, so it is read as a plain Integer and has no HasValue
            ' companion.
            Return GetColumnValue(Of Integer)(Columns.Pk_Ano)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_Ano, value)
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' A null Ano reads as 0, so a stored zero and a missing value look the same here.
            ' AnoHasValue tells them apart.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            Return If(result Is Nothing, 0, result.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting False writes null. Setting True writes 0 only when the column is null, so an
    ''' existing value survives. Example: with Ano holding 7, AnoHasValue = True leaves 7, and
    ''' AnoHasValue = False then makes Ano read 0 and AnoHasValue read False.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            Dim res As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            Return res.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)

            If Not value Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_AnoLog")> _
    Public Property Fk_AnoLog() As String
        Get
            ' String columns need no HasValue pair, because a null column simply reads as Nothing.
            Return GetColumnValue(Of String)(Columns.Fk_AnoLog)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Fk_AnoLog, value)
        End Set
    End Property

    <XmlAttribute("Bloqueado")> _
    Public Property Bloqueado() As Boolean
        Get
            ' A null column reads as False, the same value that BloqueadoHasValue = True writes,
            ' so only BloqueadoHasValue shows whether the column is really set.
            Dim result As Boolean? = GetColumnValue(Of Boolean?)(Columns.Bloqueado)
            Return If(result Is Nothing, False, result.Value)
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Bloqueado, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property BloqueadoHasValue() As Boolean
        Get
            Dim res As Boolean? = GetColumnValue(Of Boolean?)(Columns.Bloqueado)
            Return res.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.Bloqueado)

            If Not value Then
                SetColumnValue(Columns.Bloqueado, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Bloqueado, False)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            ' A null column reads as the fixed DateTime(1900, 1, 1), the same value that
            ' CreatedOnHasValue = True writes, so that date alone does not prove the column was
            ' set.
            Return If(result Is Nothing, New DateTime(1900, 1, 1), result.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim res As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            Return res.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            ' Uses the same null-to-fixed-date rule as CreatedOn. ModifiedOnHasValue tells a real
            ' value from the default.
            Return If(result Is Nothing, New DateTime(1900, 1, 1), result.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim res As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            Return res.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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

#End Region

    ''' <summary>
    ''' Pk_Ano is left unset because the column is auto-increment. Every other column is assigned
    ''' from the arguments, so the non-string columns are never saved as null through this method.
    ''' </summary>
    Public Shared Sub Insert(ByVal varAno As Integer, ByVal varFk_AnoLog As String, ByVal varBloqueado As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New I_Ano()

        item.Ano = varAno

        item.Fk_AnoLog = varFk_AnoLog

        item.Bloqueado = varBloqueado

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy


        ' The name passed to Save comes from the request's user when an HttpContext exists and
        ' from the thread's principal otherwise, so the same call runs in web and non-web hosts.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds the record from the arguments without loading the stored row, so every column,
    ''' CreatedOn and CreatedBy included, is written with exactly the values passed in.
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_Ano As Integer, ByVal varAno As Integer, ByVal varFk_AnoLog As String, ByVal varBloqueado As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New I_Ano()

        item.Pk_Ano = varPk_Ano

        item.Ano = varAno

        item.Fk_AnoLog = varFk_AnoLog

        item.Bloqueado = varBloqueado

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clearing IsNew makes Save treat the record as the existing row keyed by varPk_Ano.
        ' Without this step, the MarkNew done by the constructor would lead to an insert.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Holds the column names as shared strings used by every property accessor. Each string must
    ''' equal the ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member variable, and this
        ''' field meets that rule.
        ''' </summary>
        Dim x As Integer

        Public Shared Pk_Ano As String = "Pk_Ano"
        Public Shared Ano As String = "Ano"
        Public Shared Fk_AnoLog As String = "Fk_AnoLog"
        Public Shared Bloqueado As String = "Bloqueado"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

    ''' <summary>
    ''' These index lookups depend on the Add order in GetTableSchema, where index 0 is Pk_Ano and
    ''' index 7 is ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property Pk_AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property Fk_AnoLogColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property BloqueadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

End Class


End Namespace
