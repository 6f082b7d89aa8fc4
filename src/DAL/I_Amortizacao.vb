Imports System
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
''' <summary>
''' Record for one row of dbo.I_Amortizacao in the "Inventario" database. Each nullable numeric,
''' boolean or date column is exposed as a non-nullable property with a default, plus a HasValue
''' companion that shows whether the column is NULL.
''' </summary>
<Serializable()> _
Public Class I_Amortizacao
    Inherits ActiveRecord(Of I_Amortizacao)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Creates a new, unsaved record with the library defaults applied.
    ''' </summary>
    Public Sub New()
        ' Keeping SetSQLProps ahead of InitSetDefaults means the default step always sees a built
        ' schema, even when this is the first I_Amortizacao created in the process.
        Me.SetSQLProps
        ' InitSetDefaults only forwards to the inherited SetDefaults. This constructor and the two
        ' loading constructors share that one default step, while the Boolean constructor uses
        ' ForceDefaults or no default step at all.
        Me.InitSetDefaults
        ' Marks the item for insert, so a later Save creates a row rather than updating one.
        MarkNew
    End Sub
    
    ''' <summary>
    ''' Skips InitSetDefaults. With useDatabaseDefaults set to False, neither SetDefaults nor
    ''' ForceDefaults runs.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The schema is built before the optional ForceDefaults call, in the same order the other
        ' constructors use.
        Me.SetSQLProps
        ' Passing True swaps the usual SetDefaults step for ForceDefaults. Passing False leaves
        ' the record with no default step at all before it is marked new.
        If useDatabaseDefaults Then
            ForceDefaults
        End If
        ' Runs whichever branch was taken, so both New(True) and New(False) produce an unsaved
        ' record that a later Save will insert.
        MarkNew
    End Sub
    
    ''' <summary>
    ''' Applies the library defaults for the constructors that call it. The Boolean constructor does
    ''' not.
    ''' </summary>
    Private Sub InitSetDefaults()
        ' Kept as a separate private step so the three constructors that want the standard
        ' defaults all reach them the same way. The inherited library method decides what each
        ' column receives.
        SetDefaults
    End Sub
    
    ''' <summary>
    ''' Loads the row whose primary key is keyID. Unlike the two constructors above, this one does
    ''' not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' SetSQLProps runs first in every constructor, so the schema is in place before any other
        ' step.
        Me.SetSQLProps
        ' Defaults are applied before the load, in the same order as New(), so the load works on
        ' an already initialised record.
        Me.InitSetDefaults
        ' keyID is typed Object. Because PK_Amortizacao is declared Int64, a Long such as 42L is
        ' the natural argument.
        Me.LoadByKey(keyID)
    End Sub
     
    ''' <summary>
    ''' Loads by an arbitrary column. columnName should be one of the names in the Columns
    ''' structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps
        Me.InitSetDefaults
        ' Pass a field of the Columns structure as columnName, for example New
        ' I_Amortizacao(I_Amortizacao.Columns.Codigo, "A1"), rather than a literal that could
        ' drift from the names declared in GetTableSchema.
        Me.LoadByParam(columnName, columnValue)
    End Sub
    
    ''' <summary>
    ''' Repeated calls do nothing after the first build, because of the guard in GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' Shared and parameterless, so both the constructors and the shared Schema property can
        ' call it without an instance. The build itself and its once-only guard live in
        ' GetTableSchema.
        GetTableSchema
    End Sub

#End Region
    
#Region "Query Accessor"
    ''' <summary>
    ''' Builds a query over this table. Reading Schema builds the table schema first if that has not
    ''' happened yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query object bound to the one shared table schema, so conditions
        ' added to one query are not carried into the next.
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Schema and Query Accessor"
    
    ''' <summary>
    ''' Builds the schema on first use, so shared callers such as CreateQuery and the typed column
    ''' accessors work before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps
            End If
            ' Returns the same TableSchema.Table object that GetTableSchema stored in BaseSchema
            ' and handed to the "Inventario" provider.
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' Describes dbo.I_Amortizacao column by column. Twenty-two TableColumn objects are created,
    ''' configured and added in a fixed order, then the finished table is stored in BaseSchema and
    ''' registered with the provider. The order of the Add calls defines the indexes the typed
    ''' column accessors use. Each ColumnName must match a string in the Columns structure, because
    ''' the property getters and setters look columns up by those strings.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The schema is built only once. Every later call, including the one in each constructor,
        ' skips this whole block.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_Amortizacao", TableType.Table, DataService.GetInstance("Inventario"))
            ' The collection must exist before any column is added, because each Add below appends
            ' to schemaTable.Columns.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Together with the table name "I_Amortizacao", this places the table in the dbo
            ' schema of the "Inventario" database.
            schemaTable.SchemaName = "dbo"
            'columns
            
            Dim colvarPK_Amortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            ' Each ColumnName here is repeated verbatim in the Columns structure. The two must
            ' stay identical for GetColumnValue and SetColumnValue to find the column.
            colvarPK_Amortizacao.ColumnName = "PK_Amortizacao"
            ' Int64 matches the Long type of the PK_Amortizacao property and of the
            ' varPK_Amortizacao parameter of Update.
            colvarPK_Amortizacao.DataType = DbType.Int64
            ' MaxLength is 0 for every non-string column in this table. Only the AnsiString
            ' columns carry a length.
            colvarPK_Amortizacao.MaxLength = 0
            ' The database assigns this key on insert. That is why Insert takes no key argument
            ' while Update does.
            colvarPK_Amortizacao.AutoIncrement = true
            ' The key is the only column declared not nullable. That is why PK_Amortizacao has no
            ' HasValue companion and is read as a plain Long.
            colvarPK_Amortizacao.IsNullable = false
            ' This is the sole primary key, the column that LoadByKey in the keyID constructor and
            ' the key assignment in Update work through.
            colvarPK_Amortizacao.IsPrimaryKey = true
            ' No column in this schema is flagged as a foreign key, and that includes FkInventario
            ' and Fk_CodAquisicao.
            colvarPK_Amortizacao.IsForeignKey = false
            ' The schema marks none of the 22 columns read-only.
            colvarPK_Amortizacao.IsReadOnly = false
            
            ' This is the first Add, so PK_Amortizacao sits at index 0 and PK_AmortizacaoColumn
            ' returns it.
            schemaTable.Columns.Add(colvarPK_Amortizacao)
            
            ' Second column added, index 1, returned by FkInventarioColumn.
            Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFkInventario.ColumnName = "FkInventario"
            ' Int32 matches the Integer type of the FkInventario property and of the
            ' varFkInventario parameter.
            colvarFkInventario.DataType = DbType.Int32
            colvarFkInventario.MaxLength = 0
            colvarFkInventario.AutoIncrement = false
            ' The column is nullable, which is why FkInventario comes with an FkInventarioHasValue
            ' property. The same holds for every nullable numeric, boolean and date column below.
            colvarFkInventario.IsNullable = true
            colvarFkInventario.IsPrimaryKey = false
            colvarFkInventario.IsForeignKey = false
            colvarFkInventario.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarFkInventario)
            
            ' Index 2, a DateTime column read through the Data property with a 1900-01-01
            ' fallback.
            Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarData.ColumnName = "Data"
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = false
            colvarData.IsNullable = true
            colvarData.IsPrimaryKey = false
            colvarData.IsForeignKey = false
            colvarData.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarData)
            
            ' Index 3, the first of four text columns. Like every string column here, it has no
            ' HasValue companion.
            Dim colvarDescricaoTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDescricaoTipo.ColumnName = "DescricaoTipo"
            ' AnsiString is the DbType for non-Unicode text. DescricaoTipo, TipoLinha, Codigo,
            ' DescricaoCodigo, CreatedBy, ModifiedBy and DeletedBy all use it.
            colvarDescricaoTipo.DataType = DbType.AnsiString
            ' DescricaoTipo and TipoLinha allow 100 characters. Codigo and DescricaoCodigo allow
            ' only 10.
            colvarDescricaoTipo.MaxLength = 100
            colvarDescricaoTipo.AutoIncrement = false
            colvarDescricaoTipo.IsNullable = true
            colvarDescricaoTipo.IsPrimaryKey = false
            colvarDescricaoTipo.IsForeignKey = false
            colvarDescricaoTipo.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarDescricaoTipo)
            
            ' Index 4, with the same type and 100-character limit as DescricaoTipo.
            Dim colvarTipoLinha As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarTipoLinha.ColumnName = "TipoLinha"
            colvarTipoLinha.DataType = DbType.AnsiString
            colvarTipoLinha.MaxLength = 100
            colvarTipoLinha.AutoIncrement = false
            colvarTipoLinha.IsNullable = true
            colvarTipoLinha.IsPrimaryKey = false
            colvarTipoLinha.IsForeignKey = false
            colvarTipoLinha.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarTipoLinha)
            
            ' Index 5, an AnsiString column limited to 10 characters by its MaxLength.
            Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCodigo.ColumnName = "Codigo"
            colvarCodigo.DataType = DbType.AnsiString
            colvarCodigo.MaxLength = 10
            colvarCodigo.AutoIncrement = false
            colvarCodigo.IsNullable = true
            colvarCodigo.IsPrimaryKey = false
            colvarCodigo.IsForeignKey = false
            colvarCodigo.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarCodigo)
            
            ' Index 6, with the same 10-character limit as Codigo.
            Dim colvarDescricaoCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDescricaoCodigo.ColumnName = "DescricaoCodigo"
            colvarDescricaoCodigo.DataType = DbType.AnsiString
            colvarDescricaoCodigo.MaxLength = 10
            colvarDescricaoCodigo.AutoIncrement = false
            colvarDescricaoCodigo.IsNullable = true
            colvarDescricaoCodigo.IsPrimaryKey = false
            colvarDescricaoCodigo.IsForeignKey = false
            colvarDescricaoCodigo.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarDescricaoCodigo)
            
            ' Index 7. ValorBruto opens the run of Double columns: VidaUtil, Taxa,
            ' ValorAmortizacao and ValorLiquido follow at indexes 8 to 11, and ValorVariacao sits
            ' apart at 14.
            Dim colvarValorBruto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarValorBruto.ColumnName = "ValorBruto"
            ' Double maps to the Double properties and parameters. The values are binary floating
            ' point, so an amount such as 0.1 is held approximately.
            colvarValorBruto.DataType = DbType.Double
            colvarValorBruto.MaxLength = 0
            colvarValorBruto.AutoIncrement = false
            colvarValorBruto.IsNullable = true
            colvarValorBruto.IsPrimaryKey = false
            colvarValorBruto.IsForeignKey = false
            colvarValorBruto.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarValorBruto)
            
            ' Index 8, a Double that its property reads as 0 when NULL.
            Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarVidaUtil.ColumnName = "VidaUtil"
            colvarVidaUtil.DataType = DbType.Double
            colvarVidaUtil.MaxLength = 0
            colvarVidaUtil.AutoIncrement = false
            colvarVidaUtil.IsNullable = true
            colvarVidaUtil.IsPrimaryKey = false
            colvarVidaUtil.IsForeignKey = false
            colvarVidaUtil.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarVidaUtil)
            
            ' Index 9, the column TaxaColumn returns.
            Dim colvarTaxa As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarTaxa.ColumnName = "Taxa"
            colvarTaxa.DataType = DbType.Double
            colvarTaxa.MaxLength = 0
            colvarTaxa.AutoIncrement = false
            colvarTaxa.IsNullable = true
            colvarTaxa.IsPrimaryKey = false
            colvarTaxa.IsForeignKey = false
            colvarTaxa.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarTaxa)
            
            ' Index 10, the column ValorAmortizacaoColumn returns.
            Dim colvarValorAmortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarValorAmortizacao.ColumnName = "ValorAmortizacao"
            colvarValorAmortizacao.DataType = DbType.Double
            colvarValorAmortizacao.MaxLength = 0
            colvarValorAmortizacao.AutoIncrement = false
            colvarValorAmortizacao.IsNullable = true
            colvarValorAmortizacao.IsPrimaryKey = false
            colvarValorAmortizacao.IsForeignKey = false
            colvarValorAmortizacao.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarValorAmortizacao)
            
            ' Index 11, the last of the consecutive Double columns.
            Dim colvarValorLiquido As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarValorLiquido.ColumnName = "ValorLiquido"
            colvarValorLiquido.DataType = DbType.Double
            colvarValorLiquido.MaxLength = 0
            colvarValorLiquido.AutoIncrement = false
            colvarValorLiquido.IsNullable = true
            colvarValorLiquido.IsPrimaryKey = false
            colvarValorLiquido.IsForeignKey = false
            colvarValorLiquido.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarValorLiquido)
            
            ' Index 12, an Int32 column like FkInventario, with its own HasValue companion.
            Dim colvarFk_CodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFk_CodAquisicao.ColumnName = "Fk_CodAquisicao"
            colvarFk_CodAquisicao.DataType = DbType.Int32
            colvarFk_CodAquisicao.MaxLength = 0
            colvarFk_CodAquisicao.AutoIncrement = false
            colvarFk_CodAquisicao.IsNullable = true
            colvarFk_CodAquisicao.IsPrimaryKey = false
            colvarFk_CodAquisicao.IsForeignKey = false
            colvarFk_CodAquisicao.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarFk_CodAquisicao)
            
            ' Index 13, the first of the two Boolean columns.
            Dim colvarMensal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarMensal.ColumnName = "Mensal"
            ' Boolean columns read as False when NULL, and their HasValue setters use False as the
            ' fill value.
            colvarMensal.DataType = DbType.Boolean
            colvarMensal.MaxLength = 0
            colvarMensal.AutoIncrement = false
            colvarMensal.IsNullable = true
            colvarMensal.IsPrimaryKey = false
            colvarMensal.IsForeignKey = false
            colvarMensal.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarMensal)
            
            ' Index 14, a Double placed between the two Boolean columns.
            Dim colvarValorVariacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarValorVariacao.ColumnName = "ValorVariacao"
            colvarValorVariacao.DataType = DbType.Double
            colvarValorVariacao.MaxLength = 0
            colvarValorVariacao.AutoIncrement = false
            colvarValorVariacao.IsNullable = true
            colvarValorVariacao.IsPrimaryKey = false
            colvarValorVariacao.IsForeignKey = false
            colvarValorVariacao.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarValorVariacao)
            
            ' Index 15, the second Boolean column and the last column before the audit block.
            Dim colvarAlteracaoManual As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarAlteracaoManual.ColumnName = "AlteracaoManual"
            colvarAlteracaoManual.DataType = DbType.Boolean
            colvarAlteracaoManual.MaxLength = 0
            colvarAlteracaoManual.AutoIncrement = false
            colvarAlteracaoManual.IsNullable = true
            colvarAlteracaoManual.IsPrimaryKey = false
            colvarAlteracaoManual.IsForeignKey = false
            colvarAlteracaoManual.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarAlteracaoManual)
            
            ' Index 16, the start of the six audit columns that close the schema.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarCreatedOn)
            
            ' Index 17, the first of the three user-name columns.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' Holds a user name. 250 characters is the limit for this column and for ModifiedBy
            ' and DeletedBy.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarCreatedBy)
            
            ' Index 18, a DateTime column with the 1900-01-01 fallback in its property.
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarModifiedOn)
            
            ' Index 19, an AnsiString of 250 characters like CreatedBy.
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarModifiedBy)
            
            ' Index 20, the last DateTime column.
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = false
            colvarDeletedOn.IsNullable = true
            colvarDeletedOn.IsPrimaryKey = false
            colvarDeletedOn.IsForeignKey = false
            colvarDeletedOn.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarDeletedOn)
            
            ' Index 21, the last column added.
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = false
            colvarDeletedBy.IsNullable = true
            colvarDeletedBy.IsPrimaryKey = false
            colvarDeletedBy.IsForeignKey = false
            colvarDeletedBy.IsReadOnly = false
            
            ' After this Add the collection holds 22 columns, which matches the highest typed
            ' accessor index of 21.
            schemaTable.Columns.Add(colvarDeletedBy)
            
            ' Schema and the typed column accessors read BaseSchema. Until it is set here, Schema
            ' keeps calling SetSQLProps.
            BaseSchema = schemaTable
            ' Registers the table with the "Inventario" provider, the same one the Table above was
            ' created against. The provider name and the table name must stay in step between the
            ' two calls.
            DataService.Providers("Inventario").AddSchema("I_Amortizacao", schemaTable)
        End If
    End Sub
    
#End Region
    
#Region "Props"
    
    ''' <summary>
    ''' Long, to match the Int64 key column.
    ''' </summary>
    <XmlAttribute("PK_Amortizacao")> _
    Public Property PK_Amortizacao() As Long
        Get
            ' The key is read directly as Long because its column is declared not nullable. The
            ' other numeric columns go through Nullable instead.
            Return GetColumnValue(Of Long)(Columns.PK_Amortizacao)
        End Get
        Set(ByVal value As Long)
            ' Update uses this setter to point its save at an existing row.
            SetColumnValue(Columns.PK_Amortizacao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XmlAttribute writes each value under the column's own name, so serialized records use the
    ''' same attribute names as the table columns.
    ''' </summary>
    <XmlAttribute("FkInventario")> _
    Public Property FkInventario() As Integer
        Get
            ' A database NULL reads as 0, the same as a stored 0. Use FkInventarioHasValue to tell
            ' the two apart.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario)
            ' HasValue is False when the column holds NULL. The getter then returns 0 instead of
            ' reading current.Value, which would throw on an empty Nullable.
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Integer)
            ' Any Integer written here, 0 included, replaces NULL. After FkInventario = 0, the
            ' FkInventarioHasValue getter returns True.
            SetColumnValue(Columns.FkInventario, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Excluded from XML, so serialized output carries only the value property. An empty column is
    ''' written as its default, 0 here.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FkInventarioHasValue() As Boolean
        Get
            ' Reads the raw nullable value, so it reports NULL even when the FkInventario getter
            ' shows 0.
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to NULL. Setting True fills in 0 only when the
            ' column is empty, so an existing value such as 42 is left as it is.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario)
            ' Checked first, so setting False always ends with NULL, whatever the column held
            ' before.
            If Not value Then
                SetColumnValue(Columns.FkInventario, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Reached only when value is True, so the ElseIf test amounts to Not
                ' current.HasValue. For a column already holding 7, nothing is written and 7
                ' remains.
                SetColumnValue(Columns.FkInventario, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Maps the date column as a non-nullable DateTime, so callers need DataHasValue to know
    ''' whether a date was ever stored.
    ''' </summary>
    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data)
            If Not current.HasValue Then
                ' NULL dates read as 1 January 1900, so a stored 1900-01-01 and an empty column
                ' look the same here. Check DataHasValue to tell them apart.
                Return New DateTime(1900, 1, 1)
            End If
            Return current.Value
        End Get
        Set(ByVal value As DateTime)
            ' Writing any DateTime, 1900-01-01 included, makes DataHasValue True.
            SetColumnValue(Columns.Data, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for Data, left out of XML like every HasValue property in this class.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataHasValue() As Boolean
        Get
            ' Returns False only for a NULL column.
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data)
            ' False clears the date. True on an empty column stores 1900-01-01, and True on a
            ' column that already holds a date leaves it unchanged.
            If Not value Then
                SetColumnValue(Columns.Data, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Uses the same 1900-01-01 default as the getter, so Data reads the same value
                ' before and after this call.
                SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    ''' <summary>
    ''' The property type is String, so there is no HasValue companion, and the setter accepts
    ''' Nothing directly.
    ''' </summary>
    <XmlAttribute("DescricaoTipo")> _
    Public Property DescricaoTipo() As String
        Get
            ' Unlike the numeric, boolean and date properties, no default is substituted here for
            ' an empty column.
            Return GetColumnValue(Of String)(Columns.DescricaoTipo)
        End Get
        Set(ByVal value As String)
            ' No length check is made here. The 100-character limit appears only as the schema's
            ' MaxLength.
            SetColumnValue(Columns.DescricaoTipo, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Same pattern as DescricaoTipo, also with a 100-character limit in the schema.
    ''' </summary>
    <XmlAttribute("TipoLinha")> _
    Public Property TipoLinha() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoLinha)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoLinha, value)
        End Set
    End Property
      
    ''' <summary>
    ''' One of the two 10-character columns. The setter itself takes any String.
    ''' </summary>
    <XmlAttribute("Codigo")> _
    Public Property Codigo() As String
        Get
            Return GetColumnValue(Of String)(Columns.Codigo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Codigo, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Plain string accessor for the second 10-character column.
    ''' </summary>
    <XmlAttribute("DescricaoCodigo")> _
    Public Property DescricaoCodigo() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoCodigo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoCodigo, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Exposed as Double so callers get a number rather than Nothing. For a NULL column, ValorBruto
    ''' reads 0 and ValorBrutoHasValue reads False.
    ''' </summary>
    <XmlAttribute("ValorBruto")> _
    Public Property ValorBruto() As Double
        Get
            ' ValorBruto, VidaUtil, Taxa, ValorAmortizacao, ValorLiquido and ValorVariacao all
            ' read NULL as 0. A stored 0 and an empty column can only be told apart through their
            ' HasValue properties.
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorBruto)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Double)
            ' Writing 0 stores a real 0, after which ValorBrutoHasValue is True.
            SetColumnValue(Columns.ValorBruto, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for ValorBruto, excluded from XML.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorBrutoHasValue() As Boolean
        Get
            ' False only when the column holds NULL.
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorBruto).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as FkInventarioHasValue: False clears the column, and True writes 0 only
            ' when it is empty.
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorBruto)
            ' Worked case: with ValorBruto holding 150.5, setting False stores NULL and the getter
            ' then returns 0. Setting True afterwards stores 0, not 150.5.
            If Not value Then
                SetColumnValue(Columns.ValorBruto, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ValorBruto, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the ValorBruto pattern exactly: a Double with NULL read as 0.
    ''' </summary>
    <XmlAttribute("VidaUtil")> _
    Public Property VidaUtil() As Double
        Get
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Double)
            ' Setting any value, even 0, fills the column.
            SetColumnValue(Columns.VidaUtil, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for VidaUtil.
    ''' </summary>
    <XmlIgnore()> _
    Public Property VidaUtilHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
            ' Same three outcomes as ValorBrutoHasValue: clear the column, fill it with 0, or
            ' leave a stored value alone.
            If Not value Then
                SetColumnValue(Columns.VidaUtil, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.VidaUtil, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same NULL-as-0 rule, so a NULL rate and a rate of 0 read alike here.
    ''' </summary>
    <XmlAttribute("Taxa")> _
    Public Property Taxa() As Double
        Get
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Taxa)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Taxa, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for Taxa.
    ''' </summary>
    <XmlIgnore()> _
    Public Property TaxaHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.Taxa).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Taxa)
            ' With Taxa holding 12.5, setting True leaves 12.5 and setting False clears it. The 0
            ' fill applies only to an empty column.
            If Not value Then
                SetColumnValue(Columns.Taxa, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.Taxa, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads 0 for NULL, as the other Double columns do.
    ''' </summary>
    <XmlAttribute("ValorAmortizacao")> _
    Public Property ValorAmortizacao() As Double
        Get
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAmortizacao)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAmortizacao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for ValorAmortizacao.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorAmortizacaoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAmortizacao).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAmortizacao)
            ' False is tested before the fill, so a single assignment never both clears and fills
            ' the column.
            If Not value Then
                SetColumnValue(Columns.ValorAmortizacao, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ValorAmortizacao, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read with the shared Double pattern. This class does not compute ValorLiquido from the other
    ''' amounts; it only stores what is assigned.
    ''' </summary>
    <XmlAttribute("ValorLiquido")> _
    Public Property ValorLiquido() As Double
        Get
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorLiquido)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorLiquido, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for ValorLiquido.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorLiquidoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorLiquido).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorLiquido)
            If Not value Then
                SetColumnValue(Columns.ValorLiquido, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ValorLiquido, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' An Integer like FkInventario, with the same 0 fallback.
    ''' </summary>
    <XmlAttribute("Fk_CodAquisicao")> _
    Public Property Fk_CodAquisicao() As Integer
        Get
            ' Fk_CodAquisicao follows the FkInventario rule: NULL reads as 0.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Integer)
            ' Any Integer written, including 0, marks the column as holding a value.
            SetColumnValue(Columns.Fk_CodAquisicao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for Fk_CodAquisicao.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_CodAquisicaoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao)
            If Not value Then
                SetColumnValue(Columns.Fk_CodAquisicao, Nothing)
            ElseIf value And Not current.HasValue Then
                ' The fill value is 0, matching the getter's fallback, so Fk_CodAquisicao reads 0
                ' both before and after this call.
                SetColumnValue(Columns.Fk_CodAquisicao, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A Boolean property over a nullable column, so the column can hold True, False or NULL, and
    ''' only the first two are visible through Mensal itself.
    ''' </summary>
    <XmlAttribute("Mensal")> _
    Public Property Mensal() As Boolean
        Get
            ' An empty Mensal reads as False. Only MensalHasValue distinguishes it from a stored
            ' False.
            Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Mensal)
            If Not current.HasValue Then
                Return False
            End If
            Return current.Value
        End Get
        Set(ByVal value As Boolean)
            ' Assigning False stores a real False and makes MensalHasValue True.
            SetColumnValue(Columns.Mensal, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for Mensal.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MensalHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Mensal).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Mensal)
            ' Setting MensalHasValue to False stores NULL, which is not the same as assigning
            ' Mensal = False, even though both read False through Mensal.
            If Not value Then
                SetColumnValue(Columns.Mensal, Nothing)
            ElseIf value And Not current.HasValue Then
                ' False is written only when the column is empty. An existing True is kept.
                SetColumnValue(Columns.Mensal, False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The last Double column, keeping the NULL-as-0 rule.
    ''' </summary>
    <XmlAttribute("ValorVariacao")> _
    Public Property ValorVariacao() As Double
        Get
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorVariacao)
            If Not current.HasValue Then
                Return 0
            End If
            Return current.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorVariacao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for ValorVariacao.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorVariacaoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorVariacao).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorVariacao)
            If Not value Then
                SetColumnValue(Columns.ValorVariacao, Nothing)
            ElseIf value And Not current.HasValue Then
                ' 0 is written only for an empty column, matching the getter's fallback.
                SetColumnValue(Columns.ValorVariacao, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A Boolean property whose column can hold NULL, False or True.
    ''' </summary>
    <XmlAttribute("AlteracaoManual")> _
    Public Property AlteracaoManual() As Boolean
        Get
            ' An empty AlteracaoManual reads as False, like Mensal.
            Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AlteracaoManual)
            If Not current.HasValue Then
                Return False
            End If
            Return current.Value
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.AlteracaoManual, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for AlteracaoManual.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AlteracaoManualHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AlteracaoManual).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AlteracaoManual)
            ' AlteracaoManualHasValue = False stores NULL, while AlteracaoManual = False stores
            ' False. Both then read False through AlteracaoManual.
            If Not value Then
                SetColumnValue(Columns.AlteracaoManual, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.AlteracaoManual, False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The first audit date, read the same way as Data.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' CreatedOn, ModifiedOn and DeletedOn read NULL as 1900-01-01, like Data.
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not current.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return current.Value
        End Get
        Set(ByVal value As DateTime)
            ' Stores the given DateTime unchanged. Insert and Update both pass their caller's
            ' value straight to this setter.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for CreatedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                ' The fill date equals the getter's fallback, so CreatedOn reads the same before
                ' and after this call.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    ''' <summary>
    ''' CreatedBy, ModifiedBy and DeletedBy have no HasValue companion. Like the other string
    ''' columns, they are returned without a substitute value.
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
    ''' Same shape as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not current.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return current.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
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
    ''' <summary>
    ''' The second user-name column, 250 characters in the schema, with no HasValue companion.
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
    ''' Same DateTime pattern as CreatedOn and ModifiedOn.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If Not current.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return current.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Companion flag for DeletedOn. It is the only way to tell an empty column from one holding
    ''' 1900-01-01, since the getter shows that date in both cases.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue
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
    ''' <summary>
    ''' The last user-name column, read and written as a plain String.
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
    
    
    '''<summary>
    ''' Inserts a record
    '''</summary>
    Public Shared Sub Insert(varFkInventario As Integer,varData As DateTime,varDescricaoTipo As String,varTipoLinha As String,varCodigo As String,varDescricaoCodigo As String,varValorBruto As Double,varVidaUtil As Double,varTaxa As Double,varValorAmortizacao As Double,varValorLiquido As Double,varFk_CodAquisicao As Integer,varMensal As Boolean,varValorVariacao As Double,varAlteracaoManual As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
        ' The parameterless constructor marks the item new, so the Save below inserts a row.
        Dim item As New I_Amortizacao()
        
        ' The setters take non-nullable values, so Insert always writes a value into every
        ' numeric, boolean and date column, for example 0 or 1900-01-01, rather than NULL. Only
        ' the string arguments can carry Nothing.
        item.FkInventario = varFkInventario
        
        ' varData is a non-nullable DateTime, so a row inserted here always has DataHasValue True.
        item.Data = varData
        
        ' String arguments are passed through unchanged, including Nothing.
        item.DescricaoTipo = varDescricaoTipo
        
        item.TipoLinha = varTipoLinha
        
        item.Codigo = varCodigo
        
        item.DescricaoCodigo = varDescricaoCodigo
        
        ' Worked case: varValorBruto = 0 stores 0, not NULL. Reading the row back gives ValorBruto
        ' 0 with ValorBrutoHasValue True.
        item.ValorBruto = varValorBruto
        
        item.VidaUtil = varVidaUtil
        
        item.Taxa = varTaxa
        
        item.ValorAmortizacao = varValorAmortizacao
        
        item.ValorLiquido = varValorLiquido
        
        ' Integer arguments follow the same rule, so varFk_CodAquisicao = 0 is stored as 0.
        item.Fk_CodAquisicao = varFk_CodAquisicao
        
        ' Mensal and AlteracaoManual are stored as the given True or False, never as NULL.
        item.Mensal = varMensal
        
        item.ValorVariacao = varValorVariacao
        
        item.AlteracaoManual = varAlteracaoManual
        
        ' The caller supplies CreatedOn explicitly, as it does every audit column in this method.
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' DeletedOn is always written as well, so this method cannot leave it NULL.
        item.DeletedOn = varDeletedOn
        
        ' This is the last of the 21 assignments. PK_Amortizacao is the only column not set,
        ' because the database supplies it.
        item.DeletedBy = varDeletedBy
        
        ' Outside a web request there is no HttpContext, so the user name is taken from the thread
        ' principal instead.
        If HttpContext.Current IsNot Nothing Then
            ' The identity name of the current web request's user is handed to Save.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Outside a request, the current thread's principal supplies the name instead.
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    '''<summary>
    ''' Updates a record
    '''</summary>
    Public Shared Sub Update(varPK_Amortizacao As Long,varFkInventario As Integer,varData As DateTime,varDescricaoTipo As String,varTipoLinha As String,varCodigo As String,varDescricaoCodigo As String,varValorBruto As Double,varVidaUtil As Double,varTaxa As Double,varValorAmortizacao As Double,varValorLiquido As Double,varFk_CodAquisicao As Integer,varMensal As Boolean,varValorVariacao As Double,varAlteracaoManual As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
        ' The item is not loaded from the database. Every column is overwritten with the
        ' arguments, so callers must pass the full current row, including the audit columns, or
        ' those stored values are replaced.
        Dim item As New I_Amortizacao()
        
        ' This key selects the row the update targets.
        item.PK_Amortizacao = varPK_Amortizacao
        
        ' From here on the assignments mirror Insert one for one, in the same column order.
        item.FkInventario = varFkInventario
        
        item.Data = varData
        
        item.DescricaoTipo = varDescricaoTipo
        
        item.TipoLinha = varTipoLinha
        
        item.Codigo = varCodigo
        
        item.DescricaoCodigo = varDescricaoCodigo
        
        item.ValorBruto = varValorBruto
        
        item.VidaUtil = varVidaUtil
        
        item.Taxa = varTaxa
        
        item.ValorAmortizacao = varValorAmortizacao
        
        item.ValorLiquido = varValorLiquido
        
        item.Fk_CodAquisicao = varFk_CodAquisicao
        
        ' Boolean and numeric arguments are stored as given, so Update, like Insert, cannot set
        ' those columns back to NULL. Only the String arguments can carry Nothing.
        item.Mensal = varMensal
        
        item.ValorVariacao = varValorVariacao
        
        item.AlteracaoManual = varAlteracaoManual
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' Passing 1900-01-01 stores that date rather than NULL, and DeletedOnHasValue stays True.
        item.DeletedOn = varDeletedOn
        
        ' This is the last assignment. Together with the key above, all 22 columns are now set.
        item.DeletedBy = varDeletedBy
        
        ' Without this the item stays marked new from its constructor, and Save would insert a
        ' second row instead of changing the row identified by PK_Amortizacao.
        item.IsNew = false
        
        ' Same choice of user name as Insert.
        If HttpContext.Current IsNot Nothing Then
            ' Saves under the request user's name, as Insert does.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Falls back to the thread principal outside a web request.
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#Region "Typed Columns"
    
    Public Shared ReadOnly Property PK_AmortizacaoColumn() As TableSchema.TableColumn
        Get
            ' The index must match the order in which GetTableSchema adds the columns.
            ' PK_Amortizacao is added first, so it is position 0. Reordering the Add calls shifts
            ' every typed column accessor below.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
        Get
            ' Index 1 is FkInventario, the second Add in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            ' Index 2 is Data.
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property DescricaoTipoColumn() As TableSchema.TableColumn
        Get
            ' Index 3 is DescricaoTipo.
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property TipoLinhaColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is TipoLinha.
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is Codigo.
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property DescricaoCodigoColumn() As TableSchema.TableColumn
        Get
            ' Index 6 is DescricaoCodigo, the last of the four text columns before the amounts.
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorBrutoColumn() As TableSchema.TableColumn
        Get
            ' ValorBruto is the eighth column added, hence index 7.
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
        Get
            ' Index 8 is VidaUtil.
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property TaxaColumn() As TableSchema.TableColumn
        Get
            ' Index 9 is Taxa.
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorAmortizacaoColumn() As TableSchema.TableColumn
        Get
            ' Index 10 is ValorAmortizacao.
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorLiquidoColumn() As TableSchema.TableColumn
        Get
            ' Index 11 is ValorLiquido.
            Return Schema.Columns(11)
        End Get
    End Property
    
    Public Shared ReadOnly Property Fk_CodAquisicaoColumn() As TableSchema.TableColumn
        Get
            ' Index 12 is Fk_CodAquisicao.
            Return Schema.Columns(12)
        End Get
    End Property
    
    Public Shared ReadOnly Property MensalColumn() As TableSchema.TableColumn
        Get
            ' Index 13 is Mensal.
            Return Schema.Columns(13)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorVariacaoColumn() As TableSchema.TableColumn
        Get
            ' Index 14 is ValorVariacao.
            Return Schema.Columns(14)
        End Get
    End Property
    
    Public Shared ReadOnly Property AlteracaoManualColumn() As TableSchema.TableColumn
        Get
            ' Index 15 is AlteracaoManual, the last column before the audit block.
            Return Schema.Columns(15)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' The audit columns take indexes 16 to 21 in the order CreatedOn, CreatedBy,
            ' ModifiedOn, ModifiedBy, DeletedOn, DeletedBy.
            Return Schema.Columns(16)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' DeletedBy is the last of the 22 columns, so its index is 21.
            Return Schema.Columns(21)
        End Get
    End Property
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings used with GetColumnValue, SetColumnValue and LoadByParam. Each one must
    ''' equal the ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance field. This one exists only
        ''' for that reason.
        ''' </summary>
        Public Placeholder As Integer
        
        ''' <summary>
        ''' These are Shared fields, not Const, so each name is an ordinary String field that is
        ''' read every time a property runs.
        ''' </summary>
        Public Shared PK_Amortizacao As String = "PK_Amortizacao"
        
        ''' <summary>
        ''' Used by FkInventario and FkInventarioHasValue. The text matches the ColumnName added at
        ''' index 1.
        ''' </summary>
        Public Shared FkInventario As String = "FkInventario"
        
        Public Shared Data As String = "Data"
        
        Public Shared DescricaoTipo As String = "DescricaoTipo"
        
        Public Shared TipoLinha As String = "TipoLinha"
        
        Public Shared Codigo As String = "Codigo"
        
        Public Shared DescricaoCodigo As String = "DescricaoCodigo"
        
        ''' <summary>
        ''' Read by the ValorBruto property and its HasValue companion, and through those setters by
        ''' Insert and Update.
        ''' </summary>
        Public Shared ValorBruto As String = "ValorBruto"
        
        Public Shared VidaUtil As String = "VidaUtil"
        
        Public Shared Taxa As String = "Taxa"
        
        Public Shared ValorAmortizacao As String = "ValorAmortizacao"
        
        Public Shared ValorLiquido As String = "ValorLiquido"
        
        Public Shared Fk_CodAquisicao As String = "Fk_CodAquisicao"
        
        Public Shared Mensal As String = "Mensal"
        
        Public Shared ValorVariacao As String = "ValorVariacao"
        
        Public Shared AlteracaoManual As String = "AlteracaoManual"
        
        Public Shared CreatedOn As String = "CreatedOn"
        
        Public Shared CreatedBy As String = "CreatedBy"
        
        Public Shared ModifiedOn As String = "ModifiedOn"
        
        Public Shared ModifiedBy As String = "ModifiedBy"
        
        Public Shared DeletedOn As String = "DeletedOn"
        
        ''' <summary>
        ''' The last of the 22 names, listed in the same order as the schema's Add calls.
        ''' </summary>
        Public Shared DeletedBy As String = "DeletedBy"
        
    End Structure
#End Region
    
End Class
End Namespace
