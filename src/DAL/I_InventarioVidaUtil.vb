' Wraps the dbo I_InventarioVidaUtil table on the "Inventario" data provider as an active-record
' object. A single shared table schema is built lazily, either by the first read of Schema or by
' any constructor, and registered with the provider; queries, the typed properties and the indexed
' column accessors all read that same schema. Getters read values by the column names in the
' Columns structure and turn database nulls into 0, 0.0 or a fixed early DateTime, while each
' HasValue companion reports and controls real nullness. The shared Insert and Update helpers fill
' a fresh instance from their arguments and save it under the current web or thread user name.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_InventarioVidaUtil table.
    ''' </summary>
    <Serializable()> _
    Public Class I_InventarioVidaUtil
        Inherits ActiveRecord(Of I_InventarioVidaUtil)
#Region "Default Settings"
        ''' <summary>
        ''' Every constructor calls this before touching column values, and so does the Schema
        ''' getter, so the table definition exists before any GetColumnValue or SetColumnValue call;
        ''' repeated calls cost nothing because GetTableSchema is guarded.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema Accessor"
        ''' <summary>
        ''' BaseSchema is shared base-class state, so the first read builds the schema and every
        ''' later read, from any instance or shared accessor, returns that same table object.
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
        ''' The body runs only while the base class reports the schema as uninitialized. Columns are
        ''' added in a fixed order (key, FkInventario, VidaUtil, then the three On/By audit pairs),
        ''' and the column accessor properties further down fetch them by position 0 to 8, so
        ''' inserting or reordering a column here shifts what those accessors return.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_InventarioVidaUtil", TableType.Table, DataService.GetInstance("Inventario"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKInventarioVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' The key is an auto-increment, non-nullable Int32, so the database supplies its
                ' value on insert; Insert never assigns it, while Update must pass it to identify
                ' the row.
                colvarPKInventarioVidaUtil.ColumnName = "PK_InventarioVidaUtil"
                colvarPKInventarioVidaUtil.DataType = DbType.Int32
                colvarPKInventarioVidaUtil.MaxLength = 0
                colvarPKInventarioVidaUtil.AutoIncrement = True
                colvarPKInventarioVidaUtil.IsNullable = False
                colvarPKInventarioVidaUtil.IsPrimaryKey = True
                colvarPKInventarioVidaUtil.IsForeignKey = False
                colvarPKInventarioVidaUtil.IsReadOnly = False

                schemaTable.Columns.Add(colvarPKInventarioVidaUtil)

                ' Declared nullable and with IsForeignKey False, so the schema records no relation
                ' for this column even though it holds an Int32 reference value.
                Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFkInventario.ColumnName = "FkInventario"
                colvarFkInventario.DataType = DbType.Int32
                colvarFkInventario.MaxLength = 0
                colvarFkInventario.AutoIncrement = False
                colvarFkInventario.IsNullable = True
                colvarFkInventario.IsPrimaryKey = False
                colvarFkInventario.IsForeignKey = False
                colvarFkInventario.IsReadOnly = False

                schemaTable.Columns.Add(colvarFkInventario)

                Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarVidaUtil.ColumnName = "VidaUtil"
                ' VidaUtil is stored as a nullable Double; the matching property maps a null here
                ' to 0.0.
                colvarVidaUtil.DataType = DbType.Double
                colvarVidaUtil.MaxLength = 0
                colvarVidaUtil.AutoIncrement = False
                colvarVidaUtil.IsNullable = True
                colvarVidaUtil.IsPrimaryKey = False
                colvarVidaUtil.IsForeignKey = False
                colvarVidaUtil.IsReadOnly = False

                schemaTable.Columns.Add(colvarVidaUtil)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedOn)

                ' The three By columns are AnsiString with a declared maximum of 250 characters,
                ' while their On partners are nullable DateTime columns.
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before the provider registration, which is the value the
                ' Schema getter tests for Nothing; registering under the table name lets
                ' provider-level queries find this schema later.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_InventarioVidaUtil", schemaTable)
            End If
        End Sub
#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Going through Schema rather than BaseSchema guarantees the table is built before the
        ''' Query is constructed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Ctor"
        ''' <summary>
        ''' Applies the base-class defaults and then marks the record new, which is the state Insert
        ''' relies on when it saves.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With useDatabaseDefaults False no defaults are applied at all, unlike the parameterless
        ''' constructor; True applies ForceDefaults instead. Both paths mark the record new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            MyBase.New()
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
        ''' Loads the row whose primary key equals keyID; unlike the other constructors it does not
        ''' call MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            MyBase.New()
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column; pass a name from the Columns structure, for example
        ''' Columns.FkInventario, so it matches the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            MyBase.New()
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

#Region " Props "
        ''' <summary>
        ''' The key is read as a plain Integer with no null handling, since the schema declares it
        ''' non-nullable.
        ''' </summary>
        <XmlAttribute("PK_InventarioVidaUtil")> _
        Public Property PK_InventarioVidaUtil() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_InventarioVidaUtil)
            End Get
            Set
                SetColumnValue(Columns.PK_InventarioVidaUtil, value)
            End Set
        End Property

        <XmlAttribute("FkInventario")> _
        Public Property FkInventario() As Integer
            Get
                ' A database null comes back as 0, so a missing FkInventario and a stored 0 look
                ' the same here; FkInventarioHasValue tells them apart.
                Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set
                SetColumnValue(Columns.FkInventario, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False writes Nothing, making the column null. Setting True writes 0 only when
        ''' the column is currently null and leaves an existing value alone: null then True gives 0,
        ''' 7 then True stays 7.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FkInventarioHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario).HasValue
            End Get
            Set
                Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario)
                If Not value Then
                    SetColumnValue(Columns.FkInventario, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.FkInventario, 0)
                End If
            End Set
        End Property

        <XmlAttribute("VidaUtil")> _
        Public Property VidaUtil() As Double
            Get
                ' A null life value reads as 0.0; use VidaUtilHasValue to distinguish it from a
                ' stored zero.
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
                If Not result.HasValue Then
                    Return 0.0
                End If
                Return result.Value
            End Get
            Set
                SetColumnValue(Columns.VidaUtil, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as FkInventarioHasValue: False clears to null, True fills a null with zero
        ''' and keeps any existing number.
        ''' </summary>
        <XmlIgnore()> _
        Public Property VidaUtilHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil).HasValue
            End Get
            Set
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
                If Not value Then
                    SetColumnValue(Columns.VidaUtil, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.VidaUtil, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as New DateTime(1900, 1, 1); a stored value equal to that
                ' default is indistinguishable here without CreatedOnHasValue.
                Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' True on a null column writes the same default DateTime the getter returns, so the value
        ''' read back is unchanged but the column is no longer null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
            End Get
            Set
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' Strings need no null mapping: Nothing passes straight through, so there is no
                ' HasValue companion for the By columns.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same null-to-default-DateTime mapping as CreatedOn.
                Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same clear-or-fill rules as CreatedOnHasValue, using the identical default DateTime.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
            End Get
            Set
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                ' Same null-to-default-DateTime mapping as CreatedOn; read DeletedOnHasValue to
                ' know whether a deletion time is really stored.
                Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False clears DeletedOn to null; True fills only a null column with the default DateTime.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue
            End Get
            Set
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFkInventario As Integer, varVidaUtil As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' The parameterless constructor marks the item new, so Save below inserts it. Every
            ' non-key column, including the audit ones, is taken verbatim from the arguments;
            ' because the parameters are non-nullable, none of these columns can be left null
            ' through this method.
            Dim item As New I_InventarioVidaUtil()

            item.FkInventario = varFkInventario

            item.VidaUtil = varVidaUtil

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy


            ' Outside a web request HttpContext.Current is Nothing, so the user name passed to
            ' Save comes from the thread principal instead.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_InventarioVidaUtil As Integer, varFkInventario As Integer, varVidaUtil As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' No row is loaded first: every column is overwritten with the arguments, so callers
            ' must pass current values for the columns they do not mean to change.
            Dim item As New I_InventarioVidaUtil()

            item.PK_InventarioVidaUtil = varPK_InventarioVidaUtil

            item.FkInventario = varFkInventario

            item.VidaUtil = varVidaUtil

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The constructor marked the item new; clearing IsNew makes Save treat it as the
            ' existing row keyed by varPK_InventarioVidaUtil instead of inserting a new one.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub



#Region "Columns Struct"
        ''' <summary>
        ''' Positions 0 to 8 depend on the order in which GetTableSchema adds the columns; reading
        ''' Schema also builds the table if nothing has yet.
        ''' </summary>
        Public Shared ReadOnly Property PK_InventarioVidaUtilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

#End Region
#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings. The property getters and setters pass these to
        ''' GetColumnValue and SetColumnValue, so each string must match a ColumnName in
        ''' GetTableSchema exactly.
        ''' </summary>
        Public Structure Columns
            Dim Reserved As Integer

            Public Shared PK_InventarioVidaUtil As String = "PK_InventarioVidaUtil"
            Public Shared FkInventario As String = "FkInventario"
            Public Shared VidaUtil As String = "VidaUtil"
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
