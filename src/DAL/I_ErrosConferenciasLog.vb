' Maps the I_ErrosConferenciasLog table of the "Inventario" SubSonic provider onto an ActiveRecord
' class with seventeen columns: an auto-incremented integer key, nullable integer references, text
' fields and audit stamps. Every constructor first builds the shared table schema once and then
' either marks the record new or loads it by key or by one column value. Typed properties read and
' write column values by name through the Columns structure, and integer and date columns pair
' with HasValue properties that expose or set NULL. Shared Insert and Update fill a fresh record
' from arguments and save it under the current web or thread identity. Shared column accessors
' return schema columns by position, so they depend on the order in which GetTableSchema adds
' them.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_ErrosConferenciasLog table.
    ''' </summary>
    <Serializable()> _
    Public Class I_ErrosConferenciasLog
        Inherits ActiveRecord(Of I_ErrosConferenciasLog)
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds a blank record: the shared schema comes first because SetDefaults and MarkNew
        ''' work against its columns, and MarkNew flags the record so that Save treats it as a row
        ''' to insert.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one skips SetDefaults; when
        ''' useDatabaseDefaults is True it calls ForceDefaults instead, and when it is False neither
        ''' defaulting step runs before the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper so the constructors share one call into the base SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key; no MarkNew call here, so the record's new or
        ''' existing state is whatever LoadByKey leaves.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching a single column; columnName should be one of the Columns strings, for
        ''' example Columns.NumInventario, so that the name matches the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called first by every constructor and lazily by Schema, so the table definition exists
        ''' before any column value is set or loaded.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Lazy accessor: the first read builds and registers the schema through SetSQLProps, and
        ''' later reads return the cached BaseSchema unchanged.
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
        ''' Builds the table definition only while IsSchemaInitialized is False, so repeated calls
        ''' from constructors and Schema do not add the columns twice. The order of the Add calls
        ''' below fixes the indexes used by the Columns Struct accessors: the key is 0, AnoCivil 1
        ''' and so on up to DeletedBy at 16.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_ErrosConferenciasLog", TableType.Table, DataService.GetInstance("Inventario"))
                ' Starts from an empty collection; each column object below is created with a
                ' reference to this schema before it is added.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_ErrosConferenciasLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Primary key, the only column declared not nullable.
                colvarPK_ErrosConferenciasLog.ColumnName = "PK_ErrosConferenciasLog"
                colvarPK_ErrosConferenciasLog.DataType = DbType.Int32
                colvarPK_ErrosConferenciasLog.MaxLength = 0
                ' AutoIncrement marks the value as generated by the database on insert, which is
                ' why Insert never assigns PK_ErrosConferenciasLog while Update must.
                colvarPK_ErrosConferenciasLog.AutoIncrement = True
                colvarPK_ErrosConferenciasLog.IsNullable = False
                colvarPK_ErrosConferenciasLog.IsPrimaryKey = True
                colvarPK_ErrosConferenciasLog.IsForeignKey = False
                colvarPK_ErrosConferenciasLog.IsReadOnly = False
                schema.Columns.Add(colvarPK_ErrosConferenciasLog)

                ' Every column from here on is declared nullable, which is what the HasValue
                ' companion properties rely on to report and set NULL.
                Dim colvarAnoCivil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoCivil.ColumnName = "AnoCivil"
                colvarAnoCivil.DataType = DbType.Int32
                colvarAnoCivil.MaxLength = 0
                colvarAnoCivil.AutoIncrement = False
                colvarAnoCivil.IsNullable = True
                colvarAnoCivil.IsPrimaryKey = False
                colvarAnoCivil.IsForeignKey = False
                colvarAnoCivil.IsReadOnly = False
                schema.Columns.Add(colvarAnoCivil)

                ' The FK_ columns are plain Int32 columns declared with IsForeignKey False, so the
                ' schema itself records no relation to other tables.
                Dim colvarFK_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Entidade.ColumnName = "FK_Entidade"
                colvarFK_Entidade.DataType = DbType.Int32
                colvarFK_Entidade.MaxLength = 0
                colvarFK_Entidade.AutoIncrement = False
                colvarFK_Entidade.IsNullable = True
                colvarFK_Entidade.IsPrimaryKey = False
                colvarFK_Entidade.IsForeignKey = False
                colvarFK_Entidade.IsReadOnly = False
                schema.Columns.Add(colvarFK_Entidade)

                Dim colvarFK_Edificio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Edificio.ColumnName = "FK_Edificio"
                colvarFK_Edificio.DataType = DbType.Int32
                colvarFK_Edificio.MaxLength = 0
                colvarFK_Edificio.AutoIncrement = False
                colvarFK_Edificio.IsNullable = True
                colvarFK_Edificio.IsPrimaryKey = False
                colvarFK_Edificio.IsForeignKey = False
                colvarFK_Edificio.IsReadOnly = False
                schema.Columns.Add(colvarFK_Edificio)

                Dim colvarFK_Piso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Piso.ColumnName = "FK_Piso"
                colvarFK_Piso.DataType = DbType.Int32
                colvarFK_Piso.MaxLength = 0
                colvarFK_Piso.AutoIncrement = False
                colvarFK_Piso.IsNullable = True
                colvarFK_Piso.IsPrimaryKey = False
                colvarFK_Piso.IsForeignKey = False
                colvarFK_Piso.IsReadOnly = False
                schema.Columns.Add(colvarFK_Piso)

                Dim colvarFK_Sala As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Sala.ColumnName = "FK_Sala"
                colvarFK_Sala.DataType = DbType.Int32
                colvarFK_Sala.MaxLength = 0
                colvarFK_Sala.AutoIncrement = False
                colvarFK_Sala.IsNullable = True
                colvarFK_Sala.IsPrimaryKey = False
                colvarFK_Sala.IsForeignKey = False
                colvarFK_Sala.IsReadOnly = False
                schema.Columns.Add(colvarFK_Sala)

                Dim colvarFK_ConferenciaLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_ConferenciaLog.ColumnName = "FK_ConferenciaLog"
                colvarFK_ConferenciaLog.DataType = DbType.Int32
                colvarFK_ConferenciaLog.MaxLength = 0
                colvarFK_ConferenciaLog.AutoIncrement = False
                colvarFK_ConferenciaLog.IsNullable = True
                colvarFK_ConferenciaLog.IsPrimaryKey = False
                colvarFK_ConferenciaLog.IsForeignKey = False
                colvarFK_ConferenciaLog.IsReadOnly = False
                schema.Columns.Add(colvarFK_ConferenciaLog)

                ' Stored as Int32 like the FK_ columns, so NumInventario holds integers only.
                Dim colvarNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumInventario.ColumnName = "NumInventario"
                colvarNumInventario.DataType = DbType.Int32
                colvarNumInventario.MaxLength = 0
                colvarNumInventario.AutoIncrement = False
                colvarNumInventario.IsNullable = True
                colvarNumInventario.IsPrimaryKey = False
                colvarNumInventario.IsForeignKey = False
                colvarNumInventario.IsReadOnly = False
                schema.Columns.Add(colvarNumInventario)

                ' AnsiString maps to a non-Unicode string type; MaxLength 2147483647 equals
                ' Int32.MaxValue, the largest length an Integer can state.
                Dim colvarErrosObs As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarErrosObs.ColumnName = "ErrosObs"
                colvarErrosObs.DataType = DbType.AnsiString
                colvarErrosObs.MaxLength = 2147483647
                colvarErrosObs.AutoIncrement = False
                colvarErrosObs.IsNullable = True
                colvarErrosObs.IsPrimaryKey = False
                colvarErrosObs.IsForeignKey = False
                colvarErrosObs.IsReadOnly = False
                schema.Columns.Add(colvarErrosObs)

                ' Non-Unicode text limited to 500 characters by the declared MaxLength.
                Dim colvarNomeBem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNomeBem.ColumnName = "NomeBem"
                colvarNomeBem.DataType = DbType.AnsiString
                colvarNomeBem.MaxLength = 500
                colvarNomeBem.AutoIncrement = False
                colvarNomeBem.IsNullable = True
                colvarNomeBem.IsPrimaryKey = False
                colvarNomeBem.IsForeignKey = False
                colvarNomeBem.IsReadOnly = False
                schema.Columns.Add(colvarNomeBem)

                Dim colvarFK_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Inventario.ColumnName = "FK_Inventario"
                colvarFK_Inventario.DataType = DbType.Int32
                colvarFK_Inventario.MaxLength = 0
                colvarFK_Inventario.AutoIncrement = False
                colvarFK_Inventario.IsNullable = True
                colvarFK_Inventario.IsPrimaryKey = False
                colvarFK_Inventario.IsForeignKey = False
                colvarFK_Inventario.IsReadOnly = False
                schema.Columns.Add(colvarFK_Inventario)

                ' The six audit columns pair a DateTime stamp with an AnsiString user name of up
                ' to 250 characters for creation, modification and deletion.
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
                colvarCreatedBy.MaxLength = 250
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
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before registration, so Schema returns this object from
                ' here on and CreateQuery can build on it.
                BaseSchema = schema
                ' add this schema to the provider
                ' so we can query it later
                DataService.Providers("Inventario").AddSchema("I_ErrosConferenciasLog", schema)
            End If
        End Sub

        ''' <summary>
        ''' Reading Schema here guarantees the table definition exists even when no instance has
        ''' been constructed yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        ''' <summary>
        ''' Reads the key as a plain Integer with no nullable handling, since the column is declared
        ''' not nullable.
        ''' </summary>
        <XmlAttribute("PK_ErrosConferenciasLog")> _
        Public Property PK_ErrosConferenciasLog() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ErrosConferenciasLog)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ErrosConferenciasLog, value)
            End Set
        End Property

        ''' <summary>
        ''' A NULL column reads as Nothing, which Visual Basic converts to 0 for an Integer, so a
        ''' NULL year and a stored 0 look alike here; AnoCivilHasValue tells them apart.
        ''' </summary>
        <XmlAttribute("AnoCivil")> _
        Public Property AnoCivil() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoCivil)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoCivil, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of XML output, where the value attribute already appears.
        ''' Getter: True only when the column holds a non-NULL value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [AnoCivilHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoCivil)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' The current value is read before the branch so a True assignment can leave an
                ' existing value in place.
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoCivil)
                ' False writes NULL. True writes 0 only when the column is NULL; for example, NULL
                ' becomes 0 and HasValue turns True, while a stored 2023 stays 2023.
                If Not value Then
                    SetColumnValue(Columns.AnoCivil, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.AnoCivil, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same nullable pattern as AnoCivil: NULL reads as 0, and FK_EntidadeHasValue
        ''' distinguishes the two cases.
        ''' </summary>
        <XmlAttribute("FK_Entidade")> _
        Public Property FK_Entidade() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Entidade)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Entidade, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_EntidadeHasValue]() As Boolean
            Get
                ' True exactly when FK_Entidade holds a non-NULL value, whatever that value is.
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Entidade)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Entidade)
                If Not value Then
                    SetColumnValue(Columns.FK_Entidade, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.FK_Entidade, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' NULL reads as 0, so callers that must tell a missing FK_Edificio from a zero one check
        ''' FK_EdificioHasValue first.
        ''' </summary>
        <XmlAttribute("FK_Edificio")> _
        Public Property FK_Edificio() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Edificio, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_EdificioHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
                ' Setting False clears FK_Edificio to NULL; setting True on a NULL column stores 0
                ' and leaves any other value untouched.
                If Not value Then
                    SetColumnValue(Columns.FK_Edificio, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.FK_Edificio, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' FK_Piso follows the same read rule: a NULL column comes back as 0 through the Integer
        ''' conversion.
        ''' </summary>
        <XmlAttribute("FK_Piso")> _
        Public Property FK_Piso() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Piso, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_PisoHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
                ' False writes NULL; True fills a NULL FK_Piso with 0, so FK_Piso then reads 0 and
                ' HasValue reads True.
                If Not value Then
                    SetColumnValue(Columns.FK_Piso, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.FK_Piso, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' NULL in FK_Sala reads as 0; the setter always stores a concrete Integer, so this
        ''' property alone cannot write NULL.
        ''' </summary>
        <XmlAttribute("FK_Sala")> _
        Public Property FK_Sala() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Sala, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_SalaHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
                If Not value Then
                    SetColumnValue(Columns.FK_Sala, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.FK_Sala, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' FK_ConferenciaLog reads NULL as 0; the companion HasValue property below is the only
        ''' member here that can write NULL to it.
        ''' </summary>
        <XmlAttribute("FK_ConferenciaLog")> _
        Public Property FK_ConferenciaLog() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ConferenciaLog)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_ConferenciaLog, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_ConferenciaLogHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ConferenciaLog)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ConferenciaLog)
                If Not value Then
                    SetColumnValue(Columns.FK_ConferenciaLog, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.FK_ConferenciaLog, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' NumInventario reads NULL as 0, so a check for zero cannot tell a missing number from a
        ''' stored zero.
        ''' </summary>
        <XmlAttribute("NumInventario")> _
        Public Property NumInventario() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumInventario, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [NumInventarioHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
                ' Setting False makes NumInventario NULL; setting True when it is NULL stores 0
                ' rather than any other number.
                If Not value Then
                    SetColumnValue(Columns.NumInventario, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.NumInventario, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns need no HasValue companion because a NULL reads back directly as Nothing
        ''' and Nothing can be written back.
        ''' </summary>
        <XmlAttribute("ErrosObs")> _
        Public Property ErrosObs() As String
            Get
                Return GetColumnValue(Of String)(Columns.ErrosObs)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ErrosObs, value)
            End Set
        End Property

        ''' <summary>
        ''' Values longer than the 500 characters declared in the schema are passed to the database
        ''' as they are; nothing here shortens them.
        ''' </summary>
        <XmlAttribute("NomeBem")> _
        Public Property NomeBem() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeBem)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeBem, value)
            End Set
        End Property

        ''' <summary>
        ''' FK_Inventario, like the other FK_ columns, reads NULL as 0 through the Integer
        ''' conversion.
        ''' </summary>
        <XmlAttribute("FK_Inventario")> _
        Public Property FK_Inventario() As Integer
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Inventario)
                Return If(calculatedValue Is Nothing, Nothing, CType(calculatedValue, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Inventario, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_InventarioHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Inventario)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Inventario)
                ' False stores NULL; True fills a NULL FK_Inventario with 0 and keeps any existing
                ' value.
                If Not value Then
                    SetColumnValue(Columns.FK_Inventario, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.FK_Inventario, CType(Nothing, Integer))
                End If
            End Set
        End Property

        ''' <summary>
        ''' A NULL date reads as 1 January 1900 at midnight instead of DateTime's own default, so
        ''' callers can compare against that fixed date or check CreatedOnHasValue.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                Return If(calculatedValue Is Nothing, New DateTime(1900, 1, 1, 0, 0, 0), CType(calculatedValue, DateTime))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [CreatedOnHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Setting True on a NULL CreatedOn writes the same 1900-01-01 value the getter
                ' substitutes, so reading back gives the same date before and after, except that
                ' HasValue now reports True.
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1, 0, 0, 0), DateTime))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Insert and Update fill this with whatever string the caller passes; Save receives the
        ''' user name separately.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' NULL reads as 1900-01-01 00:00:00, the same substitute used by CreatedOn and DeletedOn.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                Return If(calculatedValue Is Nothing, New DateTime(1900, 1, 1, 0, 0, 0), CType(calculatedValue, DateTime))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [ModifiedOnHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                ' False clears ModifiedOn to NULL; True on a NULL column stores 1900-01-01 and
                ' leaves a real date in place.
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1, 0, 0, 0), DateTime))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as AnsiString of up to 250 characters, like the other audit name columns.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' An undeleted row with NULL here still reads as 1900-01-01, so use DeletedOnHasValue to
        ''' test whether a deletion date is recorded.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                Return If(calculatedValue Is Nothing, New DateTime(1900, 1, 1, 0, 0, 0), CType(calculatedValue, DateTime))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [DeletedOnHasValue]() As Boolean
            Get
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                Return If(calculatedValue.HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim calculatedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                ' False writes NULL; True fills a NULL DeletedOn with 1900-01-01, which would then
                ' count as a recorded date for DeletedOnHasValue.
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And calculatedValue Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, CType(New DateTime(1900, 1, 1, 0, 0, 0), DateTime))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like the other string columns, a NULL DeletedBy reads as Nothing and Nothing can be
        ''' written back.
        ''' </summary>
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

#Region "Shared Insert Update"
        ''' <summary>
        ''' Builds a new record through the parameterless constructor and assigns every column
        ''' except the generated key. Because the numeric and date parameters are non-nullable
        ''' types, this path always writes concrete values to them, never NULL; for example, passing
        ''' 0 for varFK_Sala stores 0.
        ''' </summary>
        Public Shared Sub Insert(ByVal varAnoCivil As Integer, ByVal varFK_Entidade As Integer, ByVal varFK_Edificio As Integer, ByVal varFK_Piso As Integer, ByVal varFK_Sala As Integer, ByVal varFK_ConferenciaLog As Integer, ByVal varNumInventario As Integer, ByVal varErrosObs As String, ByVal varNomeBem As String, ByVal varFK_Inventario As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New I_ErrosConferenciasLog()
            item.AnoCivil = varAnoCivil
            item.FK_Entidade = varFK_Entidade
            item.FK_Edificio = varFK_Edificio
            item.FK_Piso = varFK_Piso
            item.FK_Sala = varFK_Sala
            item.FK_ConferenciaLog = varFK_ConferenciaLog
            item.NumInventario = varNumInventario
            item.ErrosObs = varErrosObs
            item.NomeBem = varNomeBem
            item.FK_Inventario = varFK_Inventario
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Inside a web request the saving user is the request's identity name; outside one,
            ' such as a background thread, the thread's current principal is used.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Writes a full row identified by varPK_ErrosConferenciasLog without loading it first, so
        ''' every column is taken from the arguments and any column not meant to change must be
        ''' passed its current value.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ErrosConferenciasLog As Integer, ByVal varAnoCivil As Integer, ByVal varFK_Entidade As Integer, ByVal varFK_Edificio As Integer, ByVal varFK_Piso As Integer, ByVal varFK_Sala As Integer, ByVal varFK_ConferenciaLog As Integer, ByVal varNumInventario As Integer, ByVal varErrosObs As String, ByVal varNomeBem As String, ByVal varFK_Inventario As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New I_ErrosConferenciasLog()
            ' The key must be set here, unlike in Insert, because it identifies which row the save
            ' targets.
            item.PK_ErrosConferenciasLog = varPK_ErrosConferenciasLog
            item.AnoCivil = varAnoCivil
            item.FK_Entidade = varFK_Entidade
            item.FK_Edificio = varFK_Edificio
            item.FK_Piso = varFK_Piso
            item.FK_Sala = varFK_Sala
            item.FK_ConferenciaLog = varFK_ConferenciaLog
            item.NumInventario = varNumInventario
            item.ErrosObs = varErrosObs
            item.NomeBem = varNomeBem
            item.FK_Inventario = varFK_Inventario
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Clearing IsNew after the assignments makes Save treat the record as an existing row,
            ' whereas the constructor had marked it new.
            item.IsNew = False
            ' Same identity choice as Insert: web request user when HttpContext.Current exists,
            ' otherwise the thread principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' These accessors return columns by position, so each index must match the order of the
        ''' Add calls in GetTableSchema; inserting a column earlier there shifts every later
        ''' accessor.
        ''' </summary>
        Public Shared ReadOnly Property PK_ErrosConferenciasLogColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1 is the second column added, AnoCivil, right after the key at index 0.
        ''' </summary>
        Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EntidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EdificioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property FK_PisoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property FK_SalaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ConferenciaLogColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property NumInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        ''' <summary>
        ''' Index 8 is the ninth column added: key, AnoCivil, four FK_ columns from Entidade to
        ''' Sala, FK_ConferenciaLog and NumInventario come first, then ErrosObs.
        ''' </summary>
        Public Shared ReadOnly Property ErrosObsColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property NomeBemColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        ''' <summary>
        ''' Index 10 is FK_Inventario, added after ErrosObs and NomeBem at 8 and 9.
        ''' </summary>
        Public Shared ReadOnly Property FK_InventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        ''' <summary>
        ''' Index 16 is the last of the seventeen columns added, DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        ''' <summary>
        ''' Holds the column names as shared strings used by the property accessors and accepted by
        ''' the column-name constructor; each must match a ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a Structure to declare at least one instance member; x fills
            ''' that role and no code here reads it.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_ErrosConferenciasLog As String = "PK_ErrosConferenciasLog"
            Public Shared AnoCivil As String = "AnoCivil"
            Public Shared FK_Entidade As String = "FK_Entidade"
            Public Shared FK_Edificio As String = "FK_Edificio"
            Public Shared FK_Piso As String = "FK_Piso"
            Public Shared FK_Sala As String = "FK_Sala"
            Public Shared FK_ConferenciaLog As String = "FK_ConferenciaLog"
            Public Shared NumInventario As String = "NumInventario"
            Public Shared ErrosObs As String = "ErrosObs"
            Public Shared NomeBem As String = "NomeBem"
            Public Shared FK_Inventario As String = "FK_Inventario"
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
