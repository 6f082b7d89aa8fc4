' Maps the I_ConfigEtiquetas table of the "Inventario" data provider onto a SubSonic ActiveRecord
' class, so a single row of that table can be read, changed and saved as an object. The schema is
' built once, in GetTableSchema, and is shared by every instance through the base class's
' BaseSchema. The constructors, the typed column accessors and CreateQuery all reach that schema
' through SetSQLProps or the Schema property before they do anything else. Each nullable column
' has two properties: a value property that reads null as a fixed default, and a HasValue property
' that can tell null apart from that default or set the column to null. The shared Insert and
' Update methods fill in every column from their parameters and then save the row under the name
' of the current user.
Imports System
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_ConfigEtiquetas table.
    ''' </summary>
    <Serializable()> _
   Public Class I_ConfigEtiquetas
        Inherits ActiveRecord(Of I_ConfigEtiquetas)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates a blank row for inserting. The schema must exist before SetDefaults and MarkNew
        ''' can work on columns, which is why SetSQLProps runs first. MarkNew flags the object so
        ''' that a later Save issues an INSERT.
        ''' </summary>
        Public Sub New()
            ' Every constructor calls this first, because the later calls in the ActiveRecord base
            ' class look up columns by name in BaseSchema.
            SetSQLProps()
            InitSetDefaults()
            ' Without this flag, Save would treat the object as an existing row and try an UPDATE
            ' against a key that was never set.
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, this constructor calls neither SetDefaults nor
        ''' ForceDefaults. The new row then starts with no defaults applied at all, which is unlike
        ''' the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ' ForceDefaults applies the database-side defaults in place of the ones
                ' SetDefaults would give.
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' A private indirection that the default, key and column constructors share, so the
        ''' defaults step lives in one place.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key. MarkNew is not called here, so the base class's
        ''' load decides whether the object counts as new or existing.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            ' keyID is matched against PK_ConfigEtiquetas, the only column marked IsPrimaryKey in
            ' the schema.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the first row in which columnName equals columnValue. The names in the Columns
        ''' structure are the intended values for columnName.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            ' Defaults are applied before the load, so any column the query does not fill in keeps
            ' its default value.
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' A thin wrapper over GetTableSchema, so that instance code and shared code both start the
        ''' one-time schema set-up the same way.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Gives the shared table schema and builds it on first access. That is why the typed
        ''' column properties and CreateQuery can be used without ever making an instance.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema is shared by the whole class, so only the first caller pays the cost
                ' of building it.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Describes the table column by column. The order in which columns are added here fixes
        ''' the indexes that the Typed Columns region uses: index 0 is PK_ConfigEtiquetas and index
        ''' 17 is DeletedBy.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' The IsSchemaInitialized guard keeps the schema from being rebuilt, and from being
            ' registered again with the provider, on later calls.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_ConfigEtiquetas", TableType.Table, DataService.GetInstance("Inventario"))
                ' The collection starts empty. Each Columns.Add below appends to it, so its
                ' position in the collection equals its index in the Typed Columns region.
                schema.Columns = New TableSchema.TableColumnCollection()
                ' Queries built from this schema qualify the table as dbo.I_ConfigEtiquetas.
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKConfigEtiquetas As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' This string must match Columns.PK_ConfigEtiquetas exactly, because
                ' GetColumnValue and SetColumnValue find columns by name.
                colvarPKConfigEtiquetas.ColumnName = "PK_ConfigEtiquetas"
                colvarPKConfigEtiquetas.DataType = DbType.Int32
                colvarPKConfigEtiquetas.MaxLength = 0
                ' The database assigns this value on insert, so Insert never sets it. It is only
                ' filled in on the object after the save.
                colvarPKConfigEtiquetas.AutoIncrement = True
                colvarPKConfigEtiquetas.IsNullable = False
                ' This is the key that LoadByKey and Update use to find the row.
                colvarPKConfigEtiquetas.IsPrimaryKey = True
                colvarPKConfigEtiquetas.IsForeignKey = False
                colvarPKConfigEtiquetas.IsReadOnly = False
                schema.Columns.Add(colvarPKConfigEtiquetas)

                ' This column and every column after it is IsNullable = True. That is why their
                ' value properties read through Nullable(Of T), and why most of them have a
                ' HasValue companion.
                Dim colvarAltura As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAltura.ColumnName = "Altura"
                colvarAltura.DataType = DbType.Double
                colvarAltura.MaxLength = 0
                colvarAltura.AutoIncrement = False
                colvarAltura.IsNullable = True
                colvarAltura.IsPrimaryKey = False
                colvarAltura.IsForeignKey = False
                colvarAltura.IsReadOnly = False
                schema.Columns.Add(colvarAltura)

                Dim colvarColunas As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarColunas.ColumnName = "Colunas"
                colvarColunas.DataType = DbType.Int32
                colvarColunas.MaxLength = 0
                colvarColunas.AutoIncrement = False
                colvarColunas.IsNullable = True
                colvarColunas.IsPrimaryKey = False
                colvarColunas.IsForeignKey = False
                colvarColunas.IsReadOnly = False
                schema.Columns.Add(colvarColunas)

                Dim colvarMarginLeft As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarMarginLeft.ColumnName = "MarginLeft"
                colvarMarginLeft.DataType = DbType.Double
                colvarMarginLeft.MaxLength = 0
                colvarMarginLeft.AutoIncrement = False
                colvarMarginLeft.IsNullable = True
                colvarMarginLeft.IsPrimaryKey = False
                colvarMarginLeft.IsForeignKey = False
                colvarMarginLeft.IsReadOnly = False
                schema.Columns.Add(colvarMarginLeft)

                Dim colvarMarginRight As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarMarginRight.ColumnName = "MarginRight"
                colvarMarginRight.DataType = DbType.Double
                colvarMarginRight.MaxLength = 0
                colvarMarginRight.AutoIncrement = False
                colvarMarginRight.IsNullable = True
                colvarMarginRight.IsPrimaryKey = False
                colvarMarginRight.IsForeignKey = False
                colvarMarginRight.IsReadOnly = False
                schema.Columns.Add(colvarMarginRight)

                Dim colvarMarginTop As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarMarginTop.ColumnName = "MarginTop"
                colvarMarginTop.DataType = DbType.Double
                colvarMarginTop.MaxLength = 0
                colvarMarginTop.AutoIncrement = False
                colvarMarginTop.IsNullable = True
                colvarMarginTop.IsPrimaryKey = False
                colvarMarginTop.IsForeignKey = False
                colvarMarginTop.IsReadOnly = False
                schema.Columns.Add(colvarMarginTop)

                Dim colvarMarginBottom As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarMarginBottom.ColumnName = "MarginBottom"
                colvarMarginBottom.DataType = DbType.Double
                colvarMarginBottom.MaxLength = 0
                colvarMarginBottom.AutoIncrement = False
                colvarMarginBottom.IsNullable = True
                colvarMarginBottom.IsPrimaryKey = False
                colvarMarginBottom.IsForeignKey = False
                colvarMarginBottom.IsReadOnly = False
                schema.Columns.Add(colvarMarginBottom)

                ' A nullable Boolean column, so it has three states: true, false and null. The
                ' ComLegenda property turns null into False, and only ComLegendaHasValue can see
                ' the third state.
                Dim colvarComLegenda As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarComLegenda.ColumnName = "ComLegenda"
                colvarComLegenda.DataType = DbType.Boolean
                colvarComLegenda.MaxLength = 0
                colvarComLegenda.AutoIncrement = False
                colvarComLegenda.IsNullable = True
                colvarComLegenda.IsPrimaryKey = False
                colvarComLegenda.IsForeignKey = False
                colvarComLegenda.IsReadOnly = False
                schema.Columns.Add(colvarComLegenda)

                Dim colvarLargPagina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarLargPagina.ColumnName = "LargPagina"
                colvarLargPagina.DataType = DbType.Double
                colvarLargPagina.MaxLength = 0
                colvarLargPagina.AutoIncrement = False
                colvarLargPagina.IsNullable = True
                colvarLargPagina.IsPrimaryKey = False
                colvarLargPagina.IsForeignKey = False
                colvarLargPagina.IsReadOnly = False
                schema.Columns.Add(colvarLargPagina)

                Dim colvarEspacamentoVertical As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarEspacamentoVertical.ColumnName = "EspacamentoVertical"
                colvarEspacamentoVertical.DataType = DbType.Double
                colvarEspacamentoVertical.MaxLength = 0
                colvarEspacamentoVertical.AutoIncrement = False
                colvarEspacamentoVertical.IsNullable = True
                colvarEspacamentoVertical.IsPrimaryKey = False
                colvarEspacamentoVertical.IsForeignKey = False
                colvarEspacamentoVertical.IsReadOnly = False
                schema.Columns.Add(colvarEspacamentoVertical)

                Dim colvarEsticar As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarEsticar.ColumnName = "Esticar"
                colvarEsticar.DataType = DbType.Boolean
                colvarEsticar.MaxLength = 0
                colvarEsticar.AutoIncrement = False
                colvarEsticar.IsNullable = True
                colvarEsticar.IsPrimaryKey = False
                colvarEsticar.IsForeignKey = False
                colvarEsticar.IsReadOnly = False
                schema.Columns.Add(colvarEsticar)

                Dim colvarRollPaper As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarRollPaper.ColumnName = "RollPaper"
                colvarRollPaper.DataType = DbType.Boolean
                colvarRollPaper.MaxLength = 0
                colvarRollPaper.AutoIncrement = False
                colvarRollPaper.IsNullable = True
                colvarRollPaper.IsPrimaryKey = False
                colvarRollPaper.IsForeignKey = False
                colvarRollPaper.IsReadOnly = False
                schema.Columns.Add(colvarRollPaper)

                ' CreatedOn through DeletedBy form the audit group: three DateTime columns paired
                ' with three AnsiString user-name columns.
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
                ' The limit is 250 non-Unicode characters. The same limit applies to ModifiedBy
                ' and DeletedBy.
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

                ' Once it is stored in the shared BaseSchema, the Schema property and the typed
                ' column accessors return this same object from then on.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_ConfigEtiquetas", schema)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic Query against this table. Because it goes through the Schema property,
        ''' the schema is built if nothing has built it yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        ''' <summary>
        ''' Not nullable, so it reads straight into Integer without a fallback. The row gets its
        ''' value from the database when it is inserted.
        ''' </summary>
        <XmlAttribute("PK_ConfigEtiquetas")> _
        Public Property PK_ConfigEtiquetas() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ConfigEtiquetas)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ConfigEtiquetas, value)
            End Set
        End Property

        ''' <summary>
        ''' A null Altura reads as 0. For example, a row loaded with Altura = NULL returns 0, just
        ''' as a stored 0 would, so callers that must tell the two apart have to use AlturaHasValue.
        ''' </summary>
        <XmlAttribute("Altura")> _
        Public Property Altura() As Double
            Get
                ' The column is read as Nullable(Of Double) first, so that a null value does not
                ' fail the conversion to Double.
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Altura)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                ' Setting any Double, 0 included, stores a real value, and after that
                ' AlturaHasValue reads True.
                SetColumnValue(Columns.Altura, value)
            End Set
        End Property

        ''' <summary>
        ''' Marked XmlIgnore, so XML carries only the Altura attribute. A null Altura is therefore
        ''' written out as 0, and reading that XML back stores 0 rather than null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AlturaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.Altura).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' The current value is read so that setting True can leave an existing value
                ' alone.
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Altura)
                If Not value Then
                    ' Setting False always clears the column to null, whatever value it held
                    ' before.
                    SetColumnValue(Columns.Altura, Nothing)
                ElseIf value And Not current.HasValue Then
                    ' Setting True only matters when the column is null; it then stores 0. For
                    ' example, Altura null becomes 0 after AlturaHasValue = True, but Altura 12.5
                    ' stays 12.5.
                    SetColumnValue(Columns.Altura, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Works like Altura with Integer in place of Double: null reads as 0, and ColunasHasValue
        ''' is the only way to see or set null.
        ''' </summary>
        <XmlAttribute("Colunas")> _
        Public Property Colunas() As Integer
            Get
                Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Colunas)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Colunas, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ColunasHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Colunas).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Colunas)
                If Not value Then
                    SetColumnValue(Columns.Colunas, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.Colunas, 0)
                End If
            End Set
        End Property

        <XmlAttribute("MarginLeft")> _
        Public Property MarginLeft() As Double
            Get
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginLeft)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.MarginLeft, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MarginLeftHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginLeft).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginLeft)
                If Not value Then
                    SetColumnValue(Columns.MarginLeft, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.MarginLeft, 0)
                End If
            End Set
        End Property

        <XmlAttribute("MarginRight")> _
        Public Property MarginRight() As Double
            Get
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginRight)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.MarginRight, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MarginRightHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginRight).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginRight)
                If Not value Then
                    SetColumnValue(Columns.MarginRight, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.MarginRight, 0)
                End If
            End Set
        End Property

        <XmlAttribute("MarginTop")> _
        Public Property MarginTop() As Double
            Get
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginTop)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.MarginTop, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MarginTopHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginTop).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginTop)
                If Not value Then
                    SetColumnValue(Columns.MarginTop, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.MarginTop, 0)
                End If
            End Set
        End Property

        <XmlAttribute("MarginBottom")> _
        Public Property MarginBottom() As Double
            Get
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginBottom)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.MarginBottom, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MarginBottomHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginBottom).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.MarginBottom)
                If Not value Then
                    SetColumnValue(Columns.MarginBottom, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.MarginBottom, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null value reads as False. ComLegendaHasValue = True on a null column stores False,
        ''' and on a column that already holds a value it changes nothing.
        ''' </summary>
        <XmlAttribute("ComLegenda")> _
        Public Property ComLegenda() As Boolean
            Get
                Dim result As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.ComLegenda)
                If Not result.HasValue Then
                    Return False
                End If
                Return result.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.ComLegenda, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ComLegendaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.ComLegenda).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.ComLegenda)
                If Not value Then
                    SetColumnValue(Columns.ComLegenda, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.ComLegenda, False)
                End If
            End Set
        End Property

        <XmlAttribute("LargPagina")> _
        Public Property LargPagina() As Double
            Get
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.LargPagina)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.LargPagina, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property LargPaginaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.LargPagina).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.LargPagina)
                If Not value Then
                    SetColumnValue(Columns.LargPagina, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.LargPagina, 0)
                End If
            End Set
        End Property

        <XmlAttribute("EspacamentoVertical")> _
        Public Property EspacamentoVertical() As Double
            Get
                Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.EspacamentoVertical)
                If Not result.HasValue Then
                    Return 0
                End If
                Return result.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.EspacamentoVertical, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property EspacamentoVerticalHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.EspacamentoVertical).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.EspacamentoVertical)
                If Not value Then
                    SetColumnValue(Columns.EspacamentoVertical, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.EspacamentoVertical, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Esticar")> _
        Public Property Esticar() As Boolean
            Get
                Dim result As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Esticar)
                If Not result.HasValue Then
                    Return False
                End If
                Return result.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Esticar, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property EsticarHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Esticar).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Esticar)
                If Not value Then
                    SetColumnValue(Columns.Esticar, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.Esticar, False)
                End If
            End Set
        End Property

        <XmlAttribute("RollPaper")> _
        Public Property RollPaper() As Boolean
            Get
                Dim result As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RollPaper)
                If Not result.HasValue Then
                    Return False
                End If
                Return result.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.RollPaper, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property RollPaperHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RollPaper).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RollPaper)
                If Not value Then
                    SetColumnValue(Columns.RollPaper, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.RollPaper, False)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null value reads as 1 January 1900, not as DateTime.MinValue. That date acts as the
        ''' "no value" reading for all three audit date properties.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not result.HasValue Then
                    ' For example, a freshly created object whose defaults leave CreatedOn null
                    ' returns 1900-01-01 here until a date is set.
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null CreatedOn stores 1900-01-01, the same value the getter reports
        ''' for null. Setting False stores null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' The String columns need no HasValue companion, because a null column simply reads as
        ''' Nothing.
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

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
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
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same 1900-01-01 fallback as CreatedOn and ModifiedOn. Reading DeletedOn alone
        ''' therefore cannot show whether the value is null or stored; DeletedOnHasValue can.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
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
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property


#End Region

#Region "ForeignKey Properties"

#End Region

#Region "ObjectDataSource support"

        ''' <summary>
        ''' Inserts a new row from plain parameters, in the shape an ObjectDataSource expects. Each
        ''' value property is set, so every nullable column it touches ends up non-null after the
        ''' insert; a null can only come from the String parameters.
        ''' </summary>
        Public Shared Sub Insert(ByVal varAltura As Double, ByVal varColunas As Integer, ByVal varMarginLeft As Double, ByVal varMarginRight As Double, ByVal varMarginTop As Double, ByVal varMarginBottom As Double, ByVal varComLegenda As Boolean, ByVal varLargPagina As Double, ByVal varEspacamentoVertical As Double, ByVal varEsticar As Boolean, ByVal varRollPaper As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The parameterless constructor marks the object as new, so the Save below issues an
            ' INSERT, and the database generates PK_ConfigEtiquetas.
            Dim item As I_ConfigEtiquetas = New I_ConfigEtiquetas()
            item.Altura = varAltura
            item.Colunas = varColunas
            item.MarginLeft = varMarginLeft
            item.MarginRight = varMarginRight
            item.MarginTop = varMarginTop
            item.MarginBottom = varMarginBottom
            item.ComLegenda = varComLegenda
            item.LargPagina = varLargPagina
            item.EspacamentoVertical = varEspacamentoVertical
            item.Esticar = varEsticar
            item.RollPaper = varRollPaper
            ' The audit values are taken as given from the caller and are stored as they are.
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Inside a web request, the name comes from the request's user. Outside one, for
            ' example in a service or a test, it comes from the thread's current principal. The
            ' chosen name is passed to Save as the user name.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Writes every column of an existing row, the one whose key is varPK_ConfigEtiquetas,
        ''' straight from the parameters. The row is not read first, so any column the caller does
        ''' not want changed has to be passed its current value.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ConfigEtiquetas As Integer, ByVal varAltura As Double, ByVal varColunas As Integer, ByVal varMarginLeft As Double, ByVal varMarginRight As Double, ByVal varMarginTop As Double, ByVal varMarginBottom As Double, ByVal varComLegenda As Boolean, ByVal varLargPagina As Double, ByVal varEspacamentoVertical As Double, ByVal varEsticar As Boolean, ByVal varRollPaper As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As I_ConfigEtiquetas = New I_ConfigEtiquetas()
            ' This key picks the row to update. The other columns are set after it.
            item.PK_ConfigEtiquetas = varPK_ConfigEtiquetas
            item.Altura = varAltura
            item.Colunas = varColunas
            item.MarginLeft = varMarginLeft
            item.MarginRight = varMarginRight
            item.MarginTop = varMarginTop
            item.MarginBottom = varMarginBottom
            item.ComLegenda = varComLegenda
            item.LargPagina = varLargPagina
            item.EspacamentoVertical = varEspacamentoVertical
            item.Esticar = varEsticar
            item.RollPaper = varRollPaper
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Clearing IsNew makes Save issue an UPDATE keyed on PK_ConfigEtiquetas instead of an
            ' INSERT. This matters because the parameterless constructor had marked the object as
            ' new.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Each accessor returns the schema column by its position. If columns are reordered in
        ''' GetTableSchema, these indexes must be renumbered to match.
        ''' </summary>
        Public Shared ReadOnly Property PK_ConfigEtiquetasColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the first column added in GetTableSchema, which is
                ' PK_ConfigEtiquetas.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property AlturaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property ColunasColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property MarginLeftColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property MarginRightColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property MarginTopColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property MarginBottomColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ComLegendaColumn() As TableSchema.TableColumn
            Get
                ' ComLegenda is the eighth column added (after PK, Altura, Colunas and the four
                ' margins), so its index is 7.
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property LargPaginaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property EspacamentoVerticalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property EsticarColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property RollPaperColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' DeletedBy is the last of the 18 columns, so its index is 17, the highest index
                ' in the collection.
                Return Schema.Columns(17)
            End Get
        End Property


#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings, so that property code and callers can refer to
        ''' a column without typing its name. Each value must equal the ColumnName given in
        ''' GetTableSchema.
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            ''' <summary>
            ''' This is read by the PK_ConfigEtiquetas property, and it can be passed as columnName
            ''' to the two-argument constructor.
            ''' </summary>
            Public Shared PK_ConfigEtiquetas As String = "PK_ConfigEtiquetas"
            Public Shared Altura As String = "Altura"
            Public Shared Colunas As String = "Colunas"
            Public Shared MarginLeft As String = "MarginLeft"
            Public Shared MarginRight As String = "MarginRight"
            Public Shared MarginTop As String = "MarginTop"
            Public Shared MarginBottom As String = "MarginBottom"
            Public Shared ComLegenda As String = "ComLegenda"
            Public Shared LargPagina As String = "LargPagina"
            Public Shared EspacamentoVertical As String = "EspacamentoVertical"
            Public Shared Esticar As String = "Esticar"
            Public Shared RollPaper As String = "RollPaper"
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
