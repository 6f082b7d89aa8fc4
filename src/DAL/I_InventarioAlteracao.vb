' Maps one row of the I_InventarioAlteracao table in the Inventario data provider to an
' ActiveRecord object with typed properties. GetTableSchema builds the table schema once, and
' every instance shares it. Constructors, Schema, CreateQuery and the typed column accessors all
' reach that schema through SetSQLProps, so it exists before any value is read or loaded. Nullable
' columns are exposed as plain values that substitute 0 or 1 January 1900 for NULL, each paired
' with a HasValue property that reports or clears the NULL. The shared Insert and Update methods
' build a fresh instance from their arguments and save it under the current web or thread user
' name.
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports System.Data
Imports System.Data.Common
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports SubSonic.Utilities


Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_InventarioAlteracao table.
''' </summary>
<Serializable()> _
Public Class I_InventarioAlteracao
    Inherits ActiveRecord(Of I_InventarioAlteracao)
    
    ''' <summary>
    ''' Builds a new unsaved row: the schema is ensured first, then defaults are applied, then the
    ''' object is flagged as new.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' With useDatabaseDefaults False no defaults are applied at all, unlike the parameterless
    ''' constructor; with True, ForceDefaults is called in place of SetDefaults.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Used by every constructor except the Boolean one.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads an existing row by its primary key value instead of marking the object new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads the row whose named column matches the value; the names held in the Columns structure
    ''' can be passed as columnName.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Shared entry point to the one-time schema build; constructors call it first because the
    ''' property accessors depend on the registered schema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Lazy path, so shared callers such as CreateQuery or the typed column accessors work
            ' even before any instance has been constructed.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
    
    Private Shared Sub GetTableSchema()
        ' Runs only until a schema is registered; later calls do nothing, so the column list below
        ' is built once per type rather than once per instance.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_InventarioAlteracao", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPk_InventarioAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPk_InventarioAlteracao.ColumnName = "Pk_InventarioAlteracao"
            colvarPk_InventarioAlteracao.DataType = DbType.Int32
            colvarPk_InventarioAlteracao.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns
            ' Pk_InventarioAlteracao.
            colvarPk_InventarioAlteracao.AutoIncrement = True
            colvarPk_InventarioAlteracao.IsNullable = False
            colvarPk_InventarioAlteracao.IsPrimaryKey = True
            colvarPk_InventarioAlteracao.IsForeignKey = False
            colvarPk_InventarioAlteracao.IsReadOnly = False
            schema.Columns.Add(colvarPk_InventarioAlteracao)
            
            Dim colvarFk_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_Inventario.ColumnName = "Fk_Inventario"
            colvarFk_Inventario.DataType = DbType.Int32
            colvarFk_Inventario.MaxLength = 0
            colvarFk_Inventario.AutoIncrement = False
            ' Every column after the key allows NULL, which is why each non-string property below
            ' has a HasValue companion.
            colvarFk_Inventario.IsNullable = True
            colvarFk_Inventario.IsPrimaryKey = False
            colvarFk_Inventario.IsForeignKey = False
            colvarFk_Inventario.IsReadOnly = False
            schema.Columns.Add(colvarFk_Inventario)
            
            Dim colvarFk_CodAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_CodAlteracao.ColumnName = "Fk_CodAlteracao"
            colvarFk_CodAlteracao.DataType = DbType.Int32
            colvarFk_CodAlteracao.MaxLength = 0
            colvarFk_CodAlteracao.AutoIncrement = False
            colvarFk_CodAlteracao.IsNullable = True
            colvarFk_CodAlteracao.IsPrimaryKey = False
            colvarFk_CodAlteracao.IsForeignKey = False
            colvarFk_CodAlteracao.IsReadOnly = False
            schema.Columns.Add(colvarFk_CodAlteracao)
            
            Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarData.ColumnName = "Data"
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = False
            colvarData.IsNullable = True
            colvarData.IsPrimaryKey = False
            colvarData.IsForeignKey = False
            colvarData.IsReadOnly = False
            schema.Columns.Add(colvarData)
            
            Dim colvarValorAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorAlteracao.ColumnName = "ValorAlteracao"
            colvarValorAlteracao.DataType = DbType.Double
            colvarValorAlteracao.MaxLength = 0
            colvarValorAlteracao.AutoIncrement = False
            colvarValorAlteracao.IsNullable = True
            colvarValorAlteracao.IsPrimaryKey = False
            colvarValorAlteracao.IsForeignKey = False
            colvarValorAlteracao.IsReadOnly = False
            schema.Columns.Add(colvarValorAlteracao)
            
            Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarVidaUtil.ColumnName = "VidaUtil"
            colvarVidaUtil.DataType = DbType.Int32
            colvarVidaUtil.MaxLength = 0
            colvarVidaUtil.AutoIncrement = False
            colvarVidaUtil.IsNullable = True
            colvarVidaUtil.IsPrimaryKey = False
            colvarVidaUtil.IsForeignKey = False
            colvarVidaUtil.IsReadOnly = False
            schema.Columns.Add(colvarVidaUtil)
            
            Dim colvarTaxaAmortisacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTaxaAmortisacao.ColumnName = "TaxaAmortisacao"
            colvarTaxaAmortisacao.DataType = DbType.Double
            colvarTaxaAmortisacao.MaxLength = 0
            colvarTaxaAmortisacao.AutoIncrement = False
            colvarTaxaAmortisacao.IsNullable = True
            colvarTaxaAmortisacao.IsPrimaryKey = False
            colvarTaxaAmortisacao.IsForeignKey = False
            colvarTaxaAmortisacao.IsReadOnly = False
            schema.Columns.Add(colvarTaxaAmortisacao)
            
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
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.String
            ' The 250-character limit applies to both user-name columns.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.String
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)
            
            ' BaseSchema is assigned before registration, so from here on Schema returns it
            ' without rebuilding.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_InventarioAlteracao",schema)
        End If
    End Sub
    
    Public Shared Function CreateQuery() As Query
        ' Reading Schema here triggers the schema build if nothing has done so yet.
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Props"
    
    <XmlAttribute("Pk_InventarioAlteracao")> _
    Public Property Pk_InventarioAlteracao() As Integer
        Get
            ' The key column is not nullable, so it is read directly without a null check.
            Return GetColumnValue(Of Integer)(Columns.Pk_InventarioAlteracao)
        End Get
        Set
            ' Assignable even though the database generates it; Update relies on this to target an
            ' existing row.
            SetColumnValue(Columns.Pk_InventarioAlteracao, Value)
            
        End Set
    End Property
    
    <XmlAttribute("Fk_Inventario")> _
    Public Property Fk_Inventario() As Integer
        Get
            ' NULL is reported as 0, so a stored 0 and a missing value look the same here;
            ' Fk_InventarioHasValue tells them apart.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Inventario)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set
            ' The setter always stores a non-null value; NULL can only be written through
            ' Fk_InventarioHasValue.
            SetColumnValue(Columns.Fk_Inventario, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property Fk_InventarioHasValue() As Boolean
    Get
        ' True whenever the column holds a value, including 0.
        Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Inventario) Is Nothing
    End Get
    Set
        ' False clears the column to NULL; True fills in 0 only when the column is currently NULL,
        ' so an existing value is kept. For example, with Fk_Inventario 7, setting True leaves 7,
        ' while setting False makes the getter return 0 and this property return False.
        Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Inventario)
        If Not Value Then
            SetColumnValue(Columns.Fk_Inventario, Nothing)
        ElseIf Value And Not current.HasValue Then
            SetColumnValue(Columns.Fk_Inventario, 0)
        End If
    End Set
    End Property
    
    
    <XmlAttribute("Fk_CodAlteracao")> _
    Public Property Fk_CodAlteracao() As Integer
        Get
            ' Same NULL-to-0 mapping as Fk_Inventario; use Fk_CodAlteracaoHasValue to distinguish
            ' a stored 0.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAlteracao)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set
            SetColumnValue(Columns.Fk_CodAlteracao, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property Fk_CodAlteracaoHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAlteracao) Is Nothing
    End Get
    Set
        ' Same rule as Fk_InventarioHasValue: False writes NULL, True writes 0 only over NULL.
        Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAlteracao)
        If Not Value Then
            SetColumnValue(Columns.Fk_CodAlteracao, Nothing)
        ElseIf Value And Not current.HasValue Then
            SetColumnValue(Columns.Fk_CodAlteracao, 0)
        End If
    End Set
    End Property
    
    
    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            ' A NULL date reads back as 1 January 1900, not DateTime.MinValue, so callers testing
            ' for that date also match a genuinely stored 1900-01-01.
            Dim datareturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
            If Not datareturn.HasValue Then
                Dim defaultDate As DateTime = New System.DateTime(1900, 1, 1)
                Return defaultDate
            End If
            Return datareturn.Value
        End Get
        Set
            SetColumnValue(Columns.Data, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property DataHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) Is Nothing
    End Get
    Set
        Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
        If Not Value Then
            SetColumnValue(Columns.Data, Nothing)
        ElseIf Value And Not current.HasValue Then
            ' The placeholder is the same 1900-01-01 the getter substitutes for NULL. After
            ' setting True on a NULL column the getter's result therefore does not change, but
            ' DataHasValue becomes True.
            SetColumnValue(Columns.Data, New System.DateTime(1900, 1, 1))
        End If
    End Set
    End Property
    
    
    <XmlAttribute("ValorAlteracao")> _
    Public Property ValorAlteracao() As Double
        Get
            ' NULL reads as 0.0.
            Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAlteracao)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set
            SetColumnValue(Columns.ValorAlteracao, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorAlteracaoHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorAlteracao) Is Nothing
    End Get
    Set
        ' With ValorAlteracao 12.5, setting True keeps 12.5; setting False stores NULL, after
        ' which the getter returns 0.
        Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAlteracao)
        If Not Value Then
            SetColumnValue(Columns.ValorAlteracao, Nothing)
        ElseIf Value And Not current.HasValue Then
            SetColumnValue(Columns.ValorAlteracao, 0)
        End If
    End Set
    End Property
    
    
    <XmlAttribute("VidaUtil")> _
    Public Property VidaUtil() As Integer
        Get
            ' NULL reads as 0, the same as a stored 0.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.VidaUtil)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set
            SetColumnValue(Columns.VidaUtil, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property VidaUtilHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.VidaUtil) Is Nothing
    End Get
    Set
        Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.VidaUtil)
        If Not Value Then
            SetColumnValue(Columns.VidaUtil, Nothing)
        ElseIf Value And Not current.HasValue Then
            SetColumnValue(Columns.VidaUtil, 0)
        End If
    End Set
    End Property
    
    
    <XmlAttribute("TaxaAmortisacao")> _
    Public Property TaxaAmortisacao() As Double
        Get
            ' NULL reads as 0.0.
            Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TaxaAmortisacao)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set
            SetColumnValue(Columns.TaxaAmortisacao, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property TaxaAmortisacaoHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of Double))(Columns.TaxaAmortisacao) Is Nothing
    End Get
    Set
        ' False writes NULL; True writes 0.0 only when the column is currently NULL.
        Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TaxaAmortisacao)
        If Not Value Then
            SetColumnValue(Columns.TaxaAmortisacao, Nothing)
        ElseIf Value And Not current.HasValue Then
            SetColumnValue(Columns.TaxaAmortisacao, 0)
        End If
    End Set
    End Property
    
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Same 1900-01-01 substitution for NULL as Data.
            Dim datareturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not datareturn.HasValue Then
                Dim defaultDate As DateTime = New System.DateTime(1900, 1, 1)
                Return defaultDate
            End If
            Return datareturn.Value
        End Get
        Set
            SetColumnValue(Columns.CreatedOn, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
    End Get
    Set
        Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
        If Not Value Then
            SetColumnValue(Columns.CreatedOn, Nothing)
        ElseIf Value And Not current.HasValue Then
            ' Uses the same 1900-01-01 placeholder the getter returns for NULL.
            SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
        End If
    End Set
    End Property
    
    
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same 1900-01-01 substitution for NULL as Data.
            Dim datareturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not datareturn.HasValue Then
                Dim defaultDate As DateTime = New System.DateTime(1900, 1, 1)
                Return defaultDate
            End If
            Return datareturn.Value
        End Get
        Set
            SetColumnValue(Columns.ModifiedOn, Value)
            
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
    Get
        Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
    End Get
    Set
        Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
        If Not Value Then
            SetColumnValue(Columns.ModifiedOn, Nothing)
        ElseIf Value And Not current.HasValue Then
            ' Uses the same 1900-01-01 placeholder the getter returns for NULL.
            SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
        End If
    End Set
    End Property
    
    
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Returned as stored with no substitution, so this is Nothing when the column is NULL.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set
            SetColumnValue(Columns.CreatedBy, Value)
            
        End Set
    End Property
    
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            ' Returned as stored, so this is Nothing when the column is NULL.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set
            SetColumnValue(Columns.ModifiedBy, Value)
            
        End Set
    End Property
    
#End Region
    
#Region "Customized Methods Insert & Update"
    
    ''' <summary>
    ''' Every nullable column is written with a concrete value, since Integer, Double and DateTime
    ''' parameters cannot carry NULL; to store NULL, build an instance and use the HasValue
    ''' properties instead. The key is left for the database to generate.
    ''' </summary>
    Public Shared Overloads Sub Insert(ByVal varFk_Inventario As Integer,ByVal varFk_CodAlteracao As Integer,ByVal varData As DateTime,ByVal varValorAlteracao As Double,ByVal varVidaUtil As Integer,ByVal varTaxaAmortisacao As Double,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)
        Dim item As I_InventarioAlteracao = New I_InventarioAlteracao()
        
        item.Fk_Inventario = varFk_Inventario
        
        item.Fk_CodAlteracao = varFk_CodAlteracao
        
        item.Data = varData
        
        item.ValorAlteracao = varValorAlteracao
        
        item.VidaUtil = varVidaUtil
        
        item.TaxaAmortisacao = varTaxaAmortisacao
        
        item.CreatedOn = varCreatedOn
        
        item.ModifiedOn = varModifiedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedBy = varModifiedBy
        
        ' Outside a web request HttpContext.Current is Nothing, so the user name passed to Save
        ' falls back to the current thread principal's identity.
        If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
    End Sub
    
    ''' <summary>
    ''' Overwrites every column of the row identified by varPk_InventarioAlteracao with the
    ''' arguments. Nothing is read from the database first, so no column can be left unchanged, and
    ''' a stored NULL becomes 0 or the passed date.
    ''' </summary>
    Public Shared Overloads Sub Update(ByVal varPk_InventarioAlteracao As Integer,ByVal varFk_Inventario As Integer,ByVal varFk_CodAlteracao As Integer,ByVal varData As DateTime,ByVal varValorAlteracao As Double,ByVal varVidaUtil As Integer,ByVal varTaxaAmortisacao As Double,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)
        Dim item As I_InventarioAlteracao = New I_InventarioAlteracao()
        
        item.Pk_InventarioAlteracao = varPk_InventarioAlteracao
        
        item.Fk_Inventario = varFk_Inventario
        
        item.Fk_CodAlteracao = varFk_CodAlteracao
        
        item.Data = varData
        
        item.ValorAlteracao = varValorAlteracao
        
        item.VidaUtil = varVidaUtil
        
        item.TaxaAmortisacao = varTaxaAmortisacao
        
        item.CreatedOn = varCreatedOn
        
        item.ModifiedOn = varModifiedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedBy = varModifiedBy
        
        ' The parameterless constructor marked this instance new. Clearing IsNew makes Save treat
        ' it as the existing row named by the key set above rather than as a new record.
        item.IsNew = False
        ' Same user-name choice as Insert: the web request's user when a request is present,
        ' otherwise the thread principal's.
        If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
    End Sub
    
#End Region
    
#Region "Typed Columns"
    
    Public Shared ReadOnly Property Pk_InventarioAlteracaoColumn() As TableSchema.TableColumn
        Get
            ' Positions follow the order of the Add calls in GetTableSchema; reading Schema builds
            ' the schema if needed.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property Fk_CodAlteracaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorAlteracaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property TaxaAmortisacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' ModifiedBy was added last, so it sits at index 10.
            Return Schema.Columns(10)
        End Get
    End Property
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' Column names used by the property accessors and usable as LoadByParam column names; each
    ''' must match the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        
         Public Reserved As Integer
         Public Shared Pk_InventarioAlteracao As String = "Pk_InventarioAlteracao"
         Public Shared Fk_Inventario As String = "Fk_Inventario"
         Public Shared Fk_CodAlteracao As String = "Fk_CodAlteracao"
         Public Shared Data As String = "Data"
         Public Shared ValorAlteracao As String = "ValorAlteracao"
         Public Shared VidaUtil As String = "VidaUtil"
         Public Shared TaxaAmortisacao As String = "TaxaAmortisacao"
         Public Shared CreatedOn As String = "CreatedOn"
         Public Shared ModifiedOn As String = "ModifiedOn"
         Public Shared CreatedBy As String = "CreatedBy"
         Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region
    
End Class

 ' End of Namespace
End Namespace
