' Maps one row of the dbo table I_CentroCustos, reached through the "Inventario" data provider,
' onto a SubSonic ActiveRecord object. The table definition is shared by all instances.
' GetTableSchema builds it once, stores it in BaseSchema and registers it with the provider. Every
' constructor and the Schema property call SetSQLProps first, so the column list exists before
' defaults are applied or a row is loaded. Typed properties read and write values by the name
' strings in the Columns structure, and HasValue companions expose and control NULL for the
' nullable numeric and date columns. The shared Insert and Update methods copy every field onto a
' fresh object and save it under the current user's name, while the typed column accessors index
' Schema.Columns by the order in which GetTableSchema adds the columns.
Imports System.Data.SqlClient
Imports System.Web
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DAL
	''' <summary>
	''' The class is serializable, and each column property carries an XmlAttribute named exactly
	''' like its column, so an instance serializes as one flat element whose attributes mirror the
	''' row; the HasValue companions are excluded from XML.
	''' </summary>
	<Serializable()> _
	Public Class I_CentroCustos
		Inherits ActiveRecord(Of I_CentroCustos)
		#Region "Constructors"
	''' <summary>
	''' Default constructor that applies DB defaults
	''' </summary>
		Public Sub New()
			' SetSQLProps must come before InitSetDefaults because defaults are applied against
			' the columns of the shared schema, and on first use of the type that schema does not
			' exist until this call builds it.
			SetSQLProps()
			InitSetDefaults()	' run time initialization of defaults!
			' MarkNew flags the object as not yet stored, so a later Save inserts a row and
			' PK_CentroCustos is left to the database identity.
			MarkNew()
		End Sub		

    ''' <summary>
    ''' Load constructor that skips over DB defaults
    ''' </summary>
    ''' <param name="useDatabaseDefaults"></param>
    Public Sub New(useDatabaseDefaults as Boolean)
        ' Unlike the parameterless constructor, this one never calls InitSetDefaults, so with
        ' useDatabaseDefaults False no default step runs at all before the object is marked new.
        SetSQLProps

        If (useDatabaseDefaults) then
            ' ForceDefaults is the only default step on this path and runs only when the caller
            ' passes True.
            ForceDefaults()
        End if

        MarkNew()
    End Sub

    ''' <summary>
    ''' Runtime initialization of defaults.
    ''' </summary>
	Private Sub InitSetDefaults()
        ' Wraps the base SetDefaults so that the three constructors applying defaults share one
        ' call site.
        SetDefaults()
	End Sub
		
		''' <summary>
		''' Load constructor
		''' </summary>
		''' <param name="keyID"></param>
		Public Sub New(ByVal keyID as Object)
			' The schema is ensured and defaults are applied before the load runs. Unlike the
			' first two constructors, this one does not call MarkNew, so the object's new or
			' loaded state is left to LoadByKey.
			SetSQLProps
            InitSetDefaults()	' run time initialization of defaults!
			' LoadByKey looks the row up by the primary key declared in the schema, which is
			' PK_CentroCustos.
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Load constructor
		''' </summary>
		''' <param name="columnName"></param>
		''' <param name="columnValue"></param>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			' Same order as the key constructor: schema first, then defaults, then the load.
			SetSQLProps
			InitSetDefaults()	' run time initialization of defaults!
			' LoadByParam matches on an arbitrary column, so columnName should be one of the
			' strings in the Columns structure in order to match a column defined in
			' GetTableSchema.
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' This method is Shared so that the Schema property can call it without an instance. It
		''' only delegates to GetTableSchema, which returns at once after the first successful
		''' build.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            GetTableSchema()
		End Sub
		
#End Region

#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Builds the schema lazily on first access from shared code, such as CreateQuery or the
	    ''' typed column accessors, which can run before any constructor has.
	    ''' </summary>
	    Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps
                End If
                Return  BaseSchema
            End Get
        End Property
		
		''' <summary>
		''' Builds the table definition only while IsSchemaInitialized is False, so the SetSQLProps
		''' call in every constructor does no repeated work. Columns are added in a fixed order of
		''' 27 entries, starting with PK_CentroCustos at index 0 and ending with AnoLetivo at index
		''' 26, and the typed column accessors depend on that order.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema as TableSchema.Table = new TableSchema.Table("I_CentroCustos",TableType.Table,DataService.GetInstance("Inventario"))
				
				' A fresh column collection is attached before any column is created, because each
				' TableColumn below is constructed against this schema object.
				schema.Columns = new TableSchema.TableColumnCollection()
				' Queries built from this schema address the table under the dbo schema name.
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKCentroCustos as TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' With AutoIncrement and IsPrimaryKey both true, this is the identity key. Insert
				' never assigns it, while Update must supply it so the save targets an existing
				' row.
				colvarPKCentroCustos.ColumnName = "PK_CentroCustos"
				colvarPKCentroCustos.DataType = DbType.Int32
				colvarPKCentroCustos.MaxLength = 0
				colvarPKCentroCustos.AutoIncrement = true
				colvarPKCentroCustos.IsNullable = False
				colvarPKCentroCustos.IsPrimaryKey = true
				colvarPKCentroCustos.IsForeignKey = False
				colvarPKCentroCustos.IsReadOnly = False
				schema.Columns.Add(colvarPKCentroCustos)
				
				' The five Nivel and CodNivel pairs all have the same shape: the name is
				' AnsiString with at most 255 characters, the code is AnsiString with at most 50,
				' every column is nullable and every one has an empty-string default.
				Dim colvarNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNivel1.ColumnName = "Nivel1"
				' AnsiString maps to a non-Unicode character type, so MaxLength counts single-byte
				' characters.
				colvarNivel1.DataType = DbType.AnsiString
				colvarNivel1.MaxLength = 255
				colvarNivel1.AutoIncrement = false
				colvarNivel1.IsNullable = True
				colvarNivel1.IsPrimaryKey = false
				colvarNivel1.IsForeignKey = false
				colvarNivel1.IsReadOnly = false
				' DefaultSetting stores the default as SQL Server expression text, here an empty
				' string wrapped in parentheses, and not as a typed value.
				colvarNivel1.DefaultSetting = "('')"
				schema.Columns.Add(colvarNivel1)
				
				Dim colvarCodNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodNivel1.ColumnName = "CodNivel1"
				colvarCodNivel1.DataType = DbType.AnsiString
				colvarCodNivel1.MaxLength = 50
				colvarCodNivel1.AutoIncrement = false
				colvarCodNivel1.IsNullable = True
				colvarCodNivel1.IsPrimaryKey = false
				colvarCodNivel1.IsForeignKey = false
				colvarCodNivel1.IsReadOnly = false
				colvarCodNivel1.DefaultSetting = "('')"
				schema.Columns.Add(colvarCodNivel1)
				
				Dim colvarNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNivel2.ColumnName = "Nivel2"
				colvarNivel2.DataType = DbType.AnsiString
				colvarNivel2.MaxLength = 255
				colvarNivel2.AutoIncrement = false
				colvarNivel2.IsNullable = True
				colvarNivel2.IsPrimaryKey = false
				colvarNivel2.IsForeignKey = false
				colvarNivel2.IsReadOnly = false
				colvarNivel2.DefaultSetting = "('')"
				schema.Columns.Add(colvarNivel2)
				
				Dim colvarCodNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodNivel2.ColumnName = "CodNivel2"
				colvarCodNivel2.DataType = DbType.AnsiString
				colvarCodNivel2.MaxLength = 50
				colvarCodNivel2.AutoIncrement = false
				colvarCodNivel2.IsNullable = True
				colvarCodNivel2.IsPrimaryKey = false
				colvarCodNivel2.IsForeignKey = false
				colvarCodNivel2.IsReadOnly = false
				colvarCodNivel2.DefaultSetting = "('')"
				schema.Columns.Add(colvarCodNivel2)
				
				' NivelEnsino is an Int32 column with MaxLength 0, because a length limit applies
				' only to character types. Its ((0)) default is the numeric zero in the
				' doubled-parentheses form SQL Server reports.
				Dim colvarNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNivelEnsino.ColumnName = "NivelEnsino"
				colvarNivelEnsino.DataType = DbType.Int32
				colvarNivelEnsino.MaxLength = 0
				colvarNivelEnsino.AutoIncrement = false
				colvarNivelEnsino.IsNullable = True
				colvarNivelEnsino.IsPrimaryKey = false
				colvarNivelEnsino.IsForeignKey = false
				colvarNivelEnsino.IsReadOnly = false
				colvarNivelEnsino.DefaultSetting = "((0))"
				schema.Columns.Add(colvarNivelEnsino)
				
				Dim colvarNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNivel3.ColumnName = "Nivel3"
				colvarNivel3.DataType = DbType.AnsiString
				colvarNivel3.MaxLength = 255
				colvarNivel3.AutoIncrement = false
				colvarNivel3.IsNullable = True
				colvarNivel3.IsPrimaryKey = false
				colvarNivel3.IsForeignKey = false
				colvarNivel3.IsReadOnly = false
				colvarNivel3.DefaultSetting = "('')"
				schema.Columns.Add(colvarNivel3)
				
				Dim colvarCodNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodNivel3.ColumnName = "CodNivel3"
				colvarCodNivel3.DataType = DbType.AnsiString
				colvarCodNivel3.MaxLength = 50
				colvarCodNivel3.AutoIncrement = false
				colvarCodNivel3.IsNullable = True
				colvarCodNivel3.IsPrimaryKey = false
				colvarCodNivel3.IsForeignKey = false
				colvarCodNivel3.IsReadOnly = false
				colvarCodNivel3.DefaultSetting = "('')"
				schema.Columns.Add(colvarCodNivel3)
				
				' IdEscola is a nullable Int32 with a zero default, the same shape as NivelEnsino,
				' so its property is also paired with a HasValue flag.
				Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdEscola.ColumnName = "IdEscola"
				colvarIdEscola.DataType = DbType.Int32
				colvarIdEscola.MaxLength = 0
				colvarIdEscola.AutoIncrement = false
				colvarIdEscola.IsNullable = True
				colvarIdEscola.IsPrimaryKey = false
				colvarIdEscola.IsForeignKey = false
				colvarIdEscola.IsReadOnly = false
				colvarIdEscola.DefaultSetting = "((0))"
				schema.Columns.Add(colvarIdEscola)
				
				Dim colvarNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNivel4.ColumnName = "Nivel4"
				colvarNivel4.DataType = DbType.AnsiString
				colvarNivel4.MaxLength = 255
				colvarNivel4.AutoIncrement = false
				colvarNivel4.IsNullable = True
				colvarNivel4.IsPrimaryKey = false
				colvarNivel4.IsForeignKey = false
				colvarNivel4.IsReadOnly = false
				colvarNivel4.DefaultSetting = "('')"
				schema.Columns.Add(colvarNivel4)
				
				Dim colvarCodNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodNivel4.ColumnName = "CodNivel4"
				colvarCodNivel4.DataType = DbType.AnsiString
				colvarCodNivel4.MaxLength = 50
				colvarCodNivel4.AutoIncrement = false
				colvarCodNivel4.IsNullable = True
				colvarCodNivel4.IsPrimaryKey = false
				colvarCodNivel4.IsForeignKey = false
				colvarCodNivel4.IsReadOnly = false
				colvarCodNivel4.DefaultSetting = "('')"
				schema.Columns.Add(colvarCodNivel4)
				
				Dim colvarNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNivel5.ColumnName = "Nivel5"
				colvarNivel5.DataType = DbType.AnsiString
				colvarNivel5.MaxLength = 255
				colvarNivel5.AutoIncrement = false
				colvarNivel5.IsNullable = True
				colvarNivel5.IsPrimaryKey = false
				colvarNivel5.IsForeignKey = false
				colvarNivel5.IsReadOnly = false
				colvarNivel5.DefaultSetting = "('')"
				schema.Columns.Add(colvarNivel5)
				
				Dim colvarCodNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodNivel5.ColumnName = "CodNivel5"
				colvarCodNivel5.DataType = DbType.AnsiString
				colvarCodNivel5.MaxLength = 50
				colvarCodNivel5.AutoIncrement = false
				colvarCodNivel5.IsNullable = True
				colvarCodNivel5.IsPrimaryKey = false
				colvarCodNivel5.IsForeignKey = false
				colvarCodNivel5.IsReadOnly = false
				colvarCodNivel5.DefaultSetting = "('')"
				schema.Columns.Add(colvarCodNivel5)
				
				' TipoCusto allows at most six characters, far fewer than any other text column in
				' the table.
				Dim colvarTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTipoCusto.ColumnName = "TipoCusto"
				colvarTipoCusto.DataType = DbType.AnsiString
				colvarTipoCusto.MaxLength = 6
				colvarTipoCusto.AutoIncrement = false
				colvarTipoCusto.IsNullable = True
				colvarTipoCusto.IsPrimaryKey = false
				colvarTipoCusto.IsForeignKey = false
				colvarTipoCusto.IsReadOnly = false
				colvarTipoCusto.DefaultSetting = "('')"
				schema.Columns.Add(colvarTipoCusto)
				
				' TipoEnsino and CodigoEscola are free text of up to 255 characters. CodigoEscola
				' has no declared relation to the integer IdEscola.
				Dim colvarTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTipoEnsino.ColumnName = "TipoEnsino"
				colvarTipoEnsino.DataType = DbType.AnsiString
				colvarTipoEnsino.MaxLength = 255
				colvarTipoEnsino.AutoIncrement = false
				colvarTipoEnsino.IsNullable = True
				colvarTipoEnsino.IsPrimaryKey = false
				colvarTipoEnsino.IsForeignKey = false
				colvarTipoEnsino.IsReadOnly = false
				colvarTipoEnsino.DefaultSetting = "('')"
				schema.Columns.Add(colvarTipoEnsino)
				
				Dim colvarCodigoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodigoEscola.ColumnName = "CodigoEscola"
				colvarCodigoEscola.DataType = DbType.AnsiString
				colvarCodigoEscola.MaxLength = 255
				colvarCodigoEscola.AutoIncrement = false
				colvarCodigoEscola.IsNullable = True
				colvarCodigoEscola.IsPrimaryKey = false
				colvarCodigoEscola.IsForeignKey = false
				colvarCodigoEscola.IsReadOnly = false
				colvarCodigoEscola.DefaultSetting = "('')"
				schema.Columns.Add(colvarCodigoEscola)
				
				' The prefix suggests a link, but the column is declared with IsForeignKey False,
				' so the schema records no relation to another table.
				Dim colvarFKInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKInventario.ColumnName = "FK_Inventario"
				colvarFKInventario.DataType = DbType.Int32
				colvarFKInventario.MaxLength = 0
				colvarFKInventario.AutoIncrement = false
				colvarFKInventario.IsNullable = True
				colvarFKInventario.IsPrimaryKey = false
				colvarFKInventario.IsForeignKey = false
				colvarFKInventario.IsReadOnly = false
				colvarFKInventario.DefaultSetting = "((0))"
				schema.Columns.Add(colvarFKInventario)
				
				' Ano has a zero default, but AnoLetivo, added last, is another integer column
				' with no DefaultSetting.
				Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAno.ColumnName = "Ano"
				colvarAno.DataType = DbType.Int32
				colvarAno.MaxLength = 0
				colvarAno.AutoIncrement = false
				colvarAno.IsNullable = True
				colvarAno.IsPrimaryKey = false
				colvarAno.IsForeignKey = false
				colvarAno.IsReadOnly = false
				colvarAno.DefaultSetting = "((0))"
				schema.Columns.Add(colvarAno)
				
				' Valor and Percentagem are declared as DbType.Double, so they map to floating
				' point and not to a fixed-precision decimal.
				Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarValor.ColumnName = "Valor"
				colvarValor.DataType = DbType.Double
				colvarValor.MaxLength = 0
				colvarValor.AutoIncrement = false
				colvarValor.IsNullable = True
				colvarValor.IsPrimaryKey = false
				colvarValor.IsForeignKey = false
				colvarValor.IsReadOnly = false
				colvarValor.DefaultSetting = "((0))"
				schema.Columns.Add(colvarValor)
				
				Dim colvarPercentagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPercentagem.ColumnName = "Percentagem"
				colvarPercentagem.DataType = DbType.Double
				colvarPercentagem.MaxLength = 0
				colvarPercentagem.AutoIncrement = false
				colvarPercentagem.IsNullable = True
				colvarPercentagem.IsPrimaryKey = false
				colvarPercentagem.IsForeignKey = false
				colvarPercentagem.IsReadOnly = false
				colvarPercentagem.DefaultSetting = "((0))"
				schema.Columns.Add(colvarPercentagem)
				
				' The six audit columns from here to DeletedBy have no DefaultSetting, unlike the
				' descriptive columns above them.
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schema.Columns.Add(colvarCreatedOn)
				
				' CreatedBy, ModifiedBy and DeletedBy each allow 250 characters of non-Unicode
				' text.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schema.Columns.Add(colvarModifiedBy)
				
				' DeletedOn and DeletedBy are ordinary nullable columns, and nothing in this
				' schema treats a row with them set any differently.
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				schema.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				schema.Columns.Add(colvarDeletedBy)
				
				' AnoLetivo is added after the audit columns, so its typed accessor uses index 26
				' and does not sit beside Ano at 17.
				Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnoLetivo.ColumnName = "AnoLetivo"
				colvarAnoLetivo.DataType = DbType.Int32
				colvarAnoLetivo.MaxLength = 0
				colvarAnoLetivo.AutoIncrement = false
				colvarAnoLetivo.IsNullable = True
				colvarAnoLetivo.IsPrimaryKey = false
				colvarAnoLetivo.IsForeignKey = false
				colvarAnoLetivo.IsReadOnly = false
				schema.Columns.Add(colvarAnoLetivo)
				
				' BaseSchema is assigned only after every column is in place, and the Schema
				' property tests it for Nothing to decide whether to build.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_CentroCustos",schema)
			End If
		End Sub
		
		''' <summary>
		''' Starts a SubSonic Query over this table. Because it goes through Schema, the definition
		''' is built first if no instance has been created yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region
	
#Region "Props"
		  
    ''' <summary>
    ''' Each column property reads and writes through the base column store by the string in
    ''' Columns, so a property stays tied to its column only by that name.
    ''' </summary>
    <XmlAttribute("PK_CentroCustos")> _
    Public Property PK_CentroCustos As Integer
	    Get
		    Return GetColumnValue(Of Integer)(Columns.PK_CentroCustos)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_CentroCustos, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' Text properties return whatever the store holds, which can be Nothing for a NULL column.
    ''' Text columns have no HasValue companion.
    ''' </summary>
    <XmlAttribute("Nivel1")> _
    Public Property Nivel1 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.Nivel1)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel1, value)
		End Set
	End Property
	
		  
    <XmlAttribute("CodNivel1")> _
    Public Property CodNivel1 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CodNivel1)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel1, value)
		End Set
	End Property
	
		  
    <XmlAttribute("Nivel2")> _
    Public Property Nivel2 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.Nivel2)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel2, value)
		End Set
	End Property
	
		  
    <XmlAttribute("CodNivel2")> _
    Public Property CodNivel2 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CodNivel2)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel2, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' The getter folds NULL into 0, so a stored zero and a missing value look the same here;
    ''' NivelEnsinoHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("NivelEnsino")> _
    Public Property NivelEnsino As Integer
	    Get
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Integer)
			' Assigning any Integer, including 0, stores a real value. Only NivelEnsinoHasValue
			' can put the column back to NULL.
			SetColumnValue(Columns.NivelEnsino, value)
		End Set
	End Property
		
	''' <summary>
	''' This property is excluded from XML because it reports the NULL state of NivelEnsino and is
	''' not itself a column.
	''' </summary>
	<XmlIgnore()> _
	Public Property NivelEnsinoHasValue As Boolean
	    Get
		    If GetColumnValue(Of Integer?)(Columns.NivelEnsino).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' False writes NULL, and True stores 0 only when the column is NULL, so an existing
		    ' value survives. For example, with NivelEnsino at 7, True leaves 7; False then makes
		    ' the NivelEnsino getter return 0 and this getter return False.
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
		    If(not value) then
		        setColumnValue(Columns.NivelEnsino, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.NivelEnsino, 0)
 	            End If
		    End If
		End Set
	End Property
	
		  
    <XmlAttribute("Nivel3")> _
    Public Property Nivel3 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.Nivel3)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel3, value)
		End Set
	End Property
	
		  
    <XmlAttribute("CodNivel3")> _
    Public Property CodNivel3 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CodNivel3)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel3, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' Same NULL-to-zero folding as NivelEnsino, so check IdEscolaHasValue whenever zero could also
    ''' be a real identifier.
    ''' </summary>
    <XmlAttribute("IdEscola")> _
    Public Property IdEscola As Integer
	    Get
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.IdEscola, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property IdEscolaHasValue As Boolean
	    Get
		    If GetColumnValue(Of Integer?)(Columns.IdEscola).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Setting True on a NULL IdEscola stores 0, after which the column counts as set and 0
		    ' is what a save writes.
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
		    If(not value) then
		        setColumnValue(Columns.IdEscola, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.IdEscola, 0)
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' Nivel4 and CodNivel4 continue the name and code pattern, with at most 255 and 50 characters.
    ''' </summary>
    <XmlAttribute("Nivel4")> _
    Public Property Nivel4 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.Nivel4)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel4, value)
		End Set
	End Property
	
		  
    <XmlAttribute("CodNivel4")> _
    Public Property CodNivel4 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CodNivel4)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel4, value)
		End Set
	End Property
	
		  
    <XmlAttribute("Nivel5")> _
    Public Property Nivel5 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.Nivel5)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel5, value)
		End Set
	End Property
	
		  
    <XmlAttribute("CodNivel5")> _
    Public Property CodNivel5 As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CodNivel5)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel5, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' The property does not check length, so the six-character limit is not enforced at this
    ''' point.
    ''' </summary>
    <XmlAttribute("TipoCusto")> _
    Public Property TipoCusto As String
	    Get
		    Return GetColumnValue(Of String)(Columns.TipoCusto)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.TipoCusto, value)
		End Set
	End Property
	
		  
    <XmlAttribute("TipoEnsino")> _
    Public Property TipoEnsino As String
	    Get
		    Return GetColumnValue(Of String)(Columns.TipoEnsino)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.TipoEnsino, value)
		End Set
	End Property
	
		  
    <XmlAttribute("CodigoEscola")> _
    Public Property CodigoEscola As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CodigoEscola)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodigoEscola, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' Returns 0 for NULL. Use FK_InventarioHasValue when a missing value must be told apart from
    ''' zero.
    ''' </summary>
    <XmlAttribute("FK_Inventario")> _
    Public Property FK_Inventario As Integer
	    Get
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Inventario)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.FK_Inventario, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property FK_InventarioHasValue As Boolean
	    Get
		    If GetColumnValue(Of Integer?)(Columns.FK_Inventario).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Same three-way rule as the other flags: False clears the column to NULL, True on
		    ' NULL stores 0, and True on an existing value keeps it.
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Inventario)
		    If(not value) then
		        setColumnValue(Columns.FK_Inventario, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.FK_Inventario, 0)
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' A NULL Ano reads as 0, which is indistinguishable from a stored year of zero unless
    ''' AnoHasValue is checked.
    ''' </summary>
    <XmlAttribute("Ano")> _
    Public Property Ano As Integer
	    Get
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Ano, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property AnoHasValue As Boolean
	    Get
		    If GetColumnValue(Of Integer?)(Columns.Ano).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' With Ano NULL, setting True stores 0 and setting False keeps it NULL; with Ano set,
		    ' True changes nothing.
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
		    If(not value) then
		        setColumnValue(Columns.Ano, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.Ano, 0)
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' Valor reads as 0 when NULL. The integer literal returned is widened to Double.
    ''' </summary>
    <XmlAttribute("Valor")> _
    Public Property Valor As Double
	    Get
		    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.Valor)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Double)
			SetColumnValue(Columns.Valor, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property ValorHasValue As Boolean
	    Get
		    If GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Follows the same rule as the integer flags, using 0 as the fill value for a NULL
		    ' Valor.
		    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.Valor)
		    If(not value) then
		        setColumnValue(Columns.Valor, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.Valor, 0)
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' Percentagem holds whatever Double the caller supplies, and nothing here limits it to a
    ''' particular range.
    ''' </summary>
    <XmlAttribute("Percentagem")> _
    Public Property Percentagem As Double
	    Get
		    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Double)
			SetColumnValue(Columns.Percentagem, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property PercentagemHasValue As Boolean
	    Get
		    If GetColumnValue(Of Double?)(Columns.Percentagem).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' False clears Percentagem to NULL, and True fills 0 only when it is NULL.
		    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
		    If(not value) then
		        setColumnValue(Columns.Percentagem, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.Percentagem, 0)
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' A NULL date is returned as a fixed sentinel DateTime built here, not as DateTime.MinValue,
    ''' so callers comparing against MinValue will not detect NULL; use CreatedOnHasValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
	    Get
		    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
		    If Not propValue.HasValue Then
				Return New DateTime(1900, 1, 1)
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property CreatedOnHasValue As Boolean
	    Get
		    If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Setting True on a NULL column stores that same sentinel. The getter returns the same
		    ' value as before, but HasValue turns True and the sentinel is what a save writes.
		    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
		    If(not value) then
		        setColumnValue(Columns.CreatedOn, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' CreatedBy is plain text and may be Nothing, so it needs no HasValue companion.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
	    Get
		    Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' ModifiedOn uses the same sentinel as CreatedOn for NULL.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
	    Get
		    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
		    If Not propValue.HasValue Then
				Return New DateTime(1900, 1, 1)
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property ModifiedOnHasValue As Boolean
	    Get
		    If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Clearing writes NULL, and setting True on NULL stores the sentinel date.
		    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
		    If(not value) then
		        setColumnValue(Columns.ModifiedOn, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
 	            End If
		    End If
		End Set
	End Property
	
		  
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
	    Get
		    Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' DeletedOn returns the sentinel when NULL, so a row without a deletion time does not read as
    ''' DateTime.MinValue.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
	    Get
		    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
		    If Not propValue.HasValue Then
				Return New DateTime(1900, 1, 1)
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.DeletedOn, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property DeletedOnHasValue As Boolean
	    Get
		    If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Same rule as CreatedOnHasValue: False clears to NULL, True on NULL stores the
		    ' sentinel, True on a value keeps it.
		    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
		    If(not value) then
		        setColumnValue(Columns.DeletedOn, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
 	            End If
		    End If
		End Set
	End Property
	
		  
    ''' <summary>
    ''' DeletedBy is plain text with no NULL flag.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
	    Get
		    Return GetColumnValue(Of String)(Columns.DeletedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.DeletedBy, value)
		End Set
	End Property
	
		  
    ''' <summary>
    ''' A NULL AnoLetivo reads as 0, and its column has no database default to fill it.
    ''' </summary>
    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo As Integer
	    Get
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
		    If Not propValue.HasValue Then
				Return 0
			End If
			Return propValue.Value
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.AnoLetivo, value)
		End Set
	End Property
		
	<XmlIgnore()> _
	Public Property AnoLetivoHasValue As Boolean
	    Get
		    If GetColumnValue(Of Integer?)(Columns.AnoLetivo).HasValue Then
				Return True
			End If
			Return False
		End Get
		Set(ByVal value as boolean)
		    ' Setting True on a NULL AnoLetivo stores 0; setting False on any value makes it NULL.
		    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
		    If(not value) then
		        setColumnValue(Columns.AnoLetivo, nothing)
		    else
		        If (value and not propValue.HasValue)
    			    setColumnValue(Columns.AnoLetivo, 0)
 	            End If
		    End If
		End Set
	End Property
	
#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varNivel1 As String, ByVal varCodNivel1 As String, ByVal varNivel2 As String, ByVal varCodNivel2 As String, ByVal varNivelEnsino As Integer, ByVal varNivel3 As String, ByVal varCodNivel3 As String, ByVal varIdEscola As Integer, ByVal varNivel4 As String, ByVal varCodNivel4 As String, ByVal varNivel5 As String, ByVal varCodNivel5 As String, ByVal varTipoCusto As String, ByVal varTipoEnsino As String, ByVal varCodigoEscola As String, ByVal varFK_Inventario As Integer, ByVal varAno As Integer, ByVal varValor As Double, ByVal varPercentagem As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varAnoLetivo As Integer)
        ' Uses the parameterless constructor, so defaults are applied and the object is marked new
        ' before the fields are overwritten. PK_CentroCustos is not assigned and comes from the
        ' database identity.
        Dim item As I_CentroCustos = New I_CentroCustos()
        ' Every column is assigned from a parameter that cannot be null, so Insert cannot leave a
        ' numeric or date column NULL. For example, varAno of 0 saves 0, and a default DateTime
        ' argument saves that value and not NULL.
        item.Nivel1 = varNivel1
        item.CodNivel1 = varCodNivel1
        item.Nivel2 = varNivel2
        item.CodNivel2 = varCodNivel2
        item.NivelEnsino = varNivelEnsino
        item.Nivel3 = varNivel3
        item.CodNivel3 = varCodNivel3
        item.IdEscola = varIdEscola
        item.Nivel4 = varNivel4
        item.CodNivel4 = varCodNivel4
        item.Nivel5 = varNivel5
        item.CodNivel5 = varCodNivel5
        item.TipoCusto = varTipoCusto
        item.TipoEnsino = varTipoEnsino
        item.CodigoEscola = varCodigoEscola
        item.FK_Inventario = varFK_Inventario
        item.Ano = varAno
        item.Valor = varValor
        item.Percentagem = varPercentagem
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.AnoLetivo = varAnoLetivo

        ' Save takes a user name: the web request's user when an HttpContext exists, otherwise the
        ' current thread's principal, so this method works both inside and outside a web request.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_CentroCustos As Integer, ByVal varNivel1 As String, ByVal varCodNivel1 As String, ByVal varNivel2 As String, ByVal varCodNivel2 As String, ByVal varNivelEnsino As Integer, ByVal varNivel3 As String, ByVal varCodNivel3 As String, ByVal varIdEscola As Integer, ByVal varNivel4 As String, ByVal varCodNivel4 As String, ByVal varNivel5 As String, ByVal varCodNivel5 As String, ByVal varTipoCusto As String, ByVal varTipoEnsino As String, ByVal varCodigoEscola As String, ByVal varFK_Inventario As Integer, ByVal varAno As Integer, ByVal varValor As Double, ByVal varPercentagem As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varAnoLetivo As Integer)
        ' Builds a detached object instead of loading the row, so nothing is read before the write
        ' and every column, including CreatedOn and CreatedBy, is replaced by the arguments.
        Dim item As I_CentroCustos = New I_CentroCustos()
        ' The key must belong to an existing row, because it identifies the row the save writes
        ' to.
        item.PK_CentroCustos = varPK_CentroCustos
        item.Nivel1 = varNivel1
        item.CodNivel1 = varCodNivel1
        item.Nivel2 = varNivel2
        item.CodNivel2 = varCodNivel2
        item.NivelEnsino = varNivelEnsino
        item.Nivel3 = varNivel3
        item.CodNivel3 = varCodNivel3
        item.IdEscola = varIdEscola
        item.Nivel4 = varNivel4
        item.CodNivel4 = varCodNivel4
        item.Nivel5 = varNivel5
        item.CodNivel5 = varCodNivel5
        item.TipoCusto = varTipoCusto
        item.TipoEnsino = varTipoEnsino
        item.CodigoEscola = varCodigoEscola
        item.FK_Inventario = varFK_Inventario
        item.Ano = varAno
        item.Valor = varValor
        item.Percentagem = varPercentagem
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.AnoLetivo = varAnoLetivo
        ' IsNew is cleared after the assignments so that Save issues an update keyed on
        ' PK_CentroCustos. Without this line, the MarkNew call in the constructor would make Save
        ' attempt an insert.
        item.IsNew = False

        ' The user name for the save comes from the same source as in Insert.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed accessor returns the column at a fixed position in Schema.Columns, so adding or
    ''' reordering an Add in GetTableSchema shifts every later index. For example, a new column
    ''' added after Nivel1 would make CodNivel1Column return that new column.
    ''' </summary>
    Public Shared ReadOnly Property PK_CentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Nivel1Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property Nivel2Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Index 5: NivelEnsino is added between CodNivel2 and Nivel3, so the Nivel positions are not
    ''' consecutive.
    ''' </summary>
    Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property Nivel3Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' Index 8: IdEscola sits between CodNivel3 and Nivel4.
    ''' </summary>
    Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property Nivel4Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property Nivel5Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    ''' <summary>
    ''' Index 16 follows CodigoEscola and precedes the Ano, Valor and Percentagem block at 17 to 19.
    ''' </summary>
    Public Shared ReadOnly Property FK_InventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    ''' <summary>
    ''' Index 20 starts the six audit columns, which run to DeletedBy at 25.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    ''' <summary>
    ''' Index 26 is the last entry and the highest valid index of the 27-column collection.
    ''' </summary>
    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Holds the column name strings that every property passes to the column store and that
    ''' LoadByParam callers should use. Each one must equal the ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance field or event, and every
        ''' other member here is Shared, so this integer meets that requirement.
        ''' </summary>
        Public Placeholder As Integer
        ''' <summary>
        ''' These are Shared fields and not constants, so they are read at run time. Each string
        ''' matches its ColumnName exactly, including case.
        ''' </summary>
        Public Shared PK_CentroCustos As String = "PK_CentroCustos"
        Public Shared Nivel1 As String = "Nivel1"
        Public Shared CodNivel1 As String = "CodNivel1"
        Public Shared Nivel2 As String = "Nivel2"
        Public Shared CodNivel2 As String = "CodNivel2"
        Public Shared NivelEnsino As String = "NivelEnsino"
        Public Shared Nivel3 As String = "Nivel3"
        Public Shared CodNivel3 As String = "CodNivel3"
        Public Shared IdEscola As String = "IdEscola"
        Public Shared Nivel4 As String = "Nivel4"
        Public Shared CodNivel4 As String = "CodNivel4"
        Public Shared Nivel5 As String = "Nivel5"
        Public Shared CodNivel5 As String = "CodNivel5"
        Public Shared TipoCusto As String = "TipoCusto"
        Public Shared TipoEnsino As String = "TipoEnsino"
        Public Shared CodigoEscola As String = "CodigoEscola"
        Public Shared FK_Inventario As String = "FK_Inventario"
        Public Shared Ano As String = "Ano"
        Public Shared Valor As String = "Valor"
        Public Shared Percentagem As String = "Percentagem"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        ''' <summary>
        ''' The order of these names follows the schema, with AnoLetivo last, although properties
        ''' look columns up by name and not by position.
        ''' </summary>
        Public Shared AnoLetivo As String = "AnoLetivo"
    End Structure

#End Region


End Class
End Namespace
