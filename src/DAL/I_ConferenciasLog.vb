' Maps one table, I_ConferenciasLog, reached through the "Inventario" SubSonic provider, to an
' ActiveRecord object. GetTableSchema builds the column list once, stores it in BaseSchema and
' registers it with the provider. Every constructor and the Schema property go through
' SetSQLProps, so the schema exists before any load, query or save. Instance properties read and
' write row values through GetColumnValue and SetColumnValue, keyed by the strings in the Columns
' structure. Each nullable column is exposed as a non-nullable value with a fallback, plus a
' HasValue companion that reads or clears the underlying NULL.
Imports SubSonic
Imports System.Web
Imports System.Threading
Imports System.Xml.Serialization

Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_ConferenciasLog table.
	''' </summary>
	<Serializable()> _
	Public Class I_ConferenciasLog
		Inherits ActiveRecord(Of I_ConferenciasLog)
		
#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds an empty record: the schema is ensured first, base defaults are applied, and the
		''' object is marked new so a later Save treats it as a new row rather than an existing one.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults False this constructor applies no defaults at all, because it
		''' never calls InitSetDefaults; with True, ForceDefaults is used instead of SetDefaults.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' Thin wrapper so the constructors share one call for the base class SetDefaults.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by primary key value; SetSQLProps must run before LoadByKey
		''' because the load needs the schema. MarkNew is not called here, unlike the empty
		''' constructors.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by an arbitrary column; passing a Columns member as columnName keeps the name in
		''' step with the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor and the Schema getter funnel through this, so the lazy schema build in
		''' GetTableSchema has one entry point.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
#End Region
		
#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first access when BaseSchema is still Nothing, so shared callers
		''' such as CreateQuery and the column accessors work before any instance exists.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property

		Private Shared Sub GetTableSchema()
			
			' The guard makes the schema build and the provider registration happen once; later
			' calls return without touching BaseSchema.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_ConferenciasLog", TableType.Table, DataService.GetInstance("Inventario"))
				' Columns are added in a fixed order; that order becomes each column's index,
				' which the shared ...Column accessors below read as positions 0 to 14.
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_ConferenciasLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' The primary key is an auto-increment Int32 that cannot be NULL, so Insert never
				' assigns it and the database supplies the value.
				colvarPK_ConferenciasLog.ColumnName = "PK_ConferenciasLog"
				colvarPK_ConferenciasLog.DataType = DbType.Int32
				colvarPK_ConferenciasLog.MaxLength = 0
				colvarPK_ConferenciasLog.AutoIncrement = true
				colvarPK_ConferenciasLog.IsNullable = false
				colvarPK_ConferenciasLog.IsPrimaryKey = true
				colvarPK_ConferenciasLog.IsForeignKey = false
				colvarPK_ConferenciasLog.IsReadOnly = false
				
				' First column added, so it sits at index 0 and PK_ConferenciasLogColumn returns
				' it.
				schema.Columns.Add(colvarPK_ConferenciasLog)
				
				Dim colvarAnoCivil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Non-string columns use MaxLength 0; every column after the key is nullable,
				' which is why their properties come in value and HasValue pairs.
				colvarAnoCivil.ColumnName = "AnoCivil"
				colvarAnoCivil.DataType = DbType.Int32
				colvarAnoCivil.MaxLength = 0
				colvarAnoCivil.AutoIncrement = false
				colvarAnoCivil.IsNullable = true
				colvarAnoCivil.IsPrimaryKey = false
				colvarAnoCivil.IsForeignKey = false
				colvarAnoCivil.IsReadOnly = false
				
				schema.Columns.Add(colvarAnoCivil)
				
				Dim colvarFK_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' FK_Entidade, FK_Edificio, FK_Piso and FK_Sala are declared with IsForeignKey
				' False, so the schema records no foreign-key relation for them.
				colvarFK_Entidade.ColumnName = "FK_Entidade"
				colvarFK_Entidade.DataType = DbType.Int32
				colvarFK_Entidade.MaxLength = 0
				colvarFK_Entidade.AutoIncrement = false
				colvarFK_Entidade.IsNullable = true
				colvarFK_Entidade.IsPrimaryKey = false
				colvarFK_Entidade.IsForeignKey = false
				colvarFK_Entidade.IsReadOnly = false
				
				schema.Columns.Add(colvarFK_Entidade)
				
				Dim colvarFK_Edificio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Edificio.ColumnName = "FK_Edificio"
				colvarFK_Edificio.DataType = DbType.Int32
				colvarFK_Edificio.MaxLength = 0
				colvarFK_Edificio.AutoIncrement = false
				colvarFK_Edificio.IsNullable = true
				colvarFK_Edificio.IsPrimaryKey = false
				colvarFK_Edificio.IsForeignKey = false
				colvarFK_Edificio.IsReadOnly = false
				
				schema.Columns.Add(colvarFK_Edificio)
				
				Dim colvarFK_Piso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Piso.ColumnName = "FK_Piso"
				colvarFK_Piso.DataType = DbType.Int32
				colvarFK_Piso.MaxLength = 0
				colvarFK_Piso.AutoIncrement = false
				colvarFK_Piso.IsNullable = true
				colvarFK_Piso.IsPrimaryKey = false
				colvarFK_Piso.IsForeignKey = false
				colvarFK_Piso.IsReadOnly = false
				
				schema.Columns.Add(colvarFK_Piso)
				
				Dim colvarFK_Sala As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Sala.ColumnName = "FK_Sala"
				colvarFK_Sala.DataType = DbType.Int32
				colvarFK_Sala.MaxLength = 0
				colvarFK_Sala.AutoIncrement = false
				colvarFK_Sala.IsNullable = true
				colvarFK_Sala.IsPrimaryKey = false
				colvarFK_Sala.IsForeignKey = false
				colvarFK_Sala.IsReadOnly = false
				
				schema.Columns.Add(colvarFK_Sala)
				
				Dim colvarLocal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Local is a non-Unicode string column capped at 2000 characters.
				colvarLocal.ColumnName = "Local"
				colvarLocal.DataType = DbType.AnsiString
				colvarLocal.MaxLength = 2000
				colvarLocal.AutoIncrement = false
				colvarLocal.IsNullable = true
				colvarLocal.IsPrimaryKey = false
				colvarLocal.IsForeignKey = false
				colvarLocal.IsReadOnly = false
				
				schema.Columns.Add(colvarLocal)
				
				Dim colvarVerificacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarVerificacoes.ColumnName = "Verificacoes"
				colvarVerificacoes.DataType = DbType.AnsiString
				' A MaxLength of Int32.MaxValue marks Verificacoes as a non-Unicode text column
				' with no practical length cap.
				colvarVerificacoes.MaxLength = 2147483647
				colvarVerificacoes.AutoIncrement = false
				colvarVerificacoes.IsNullable = true
				colvarVerificacoes.IsPrimaryKey = false
				colvarVerificacoes.IsForeignKey = false
				colvarVerificacoes.IsReadOnly = false
				
				schema.Columns.Add(colvarVerificacoes)
				
				Dim colvarTrancado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTrancado.ColumnName = "Trancado"
				' Trancado is a nullable Boolean, read through the property below with False as
				' its fallback.
				colvarTrancado.DataType = DbType.Boolean
				colvarTrancado.MaxLength = 0
				colvarTrancado.AutoIncrement = false
				colvarTrancado.IsNullable = true
				colvarTrancado.IsPrimaryKey = false
				colvarTrancado.IsForeignKey = false
				colvarTrancado.IsReadOnly = false
				
				schema.Columns.Add(colvarTrancado)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				' The three DateTime columns (CreatedOn, ModifiedOn, DeletedOn) share the same
				' nullable setup and the 1900-01-01 fallback in their properties.
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				' The three ...By string columns are capped at 250 characters.
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = true
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = true
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarDeletedBy)
				
				' BaseSchema is set before registration, so the Schema property can return it as
				' soon as this branch finishes.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_ConferenciasLog", schema)
			End If
		End Sub
		
		''' <summary>
		''' Going through Schema rather than BaseSchema makes the query build the schema first if
		''' nothing has yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region
		
#Region "Props"
		
		''' <summary>
		''' The key is read as a plain Integer because the column can never be NULL.
		''' </summary>
		<XmlAttribute("PK_ConferenciasLog")> _
		Public Property PK_ConferenciasLog As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_ConferenciasLog)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_ConferenciasLog, value)
			End Set
		End Property
		  
		<XmlAttribute("AnoCivil")> _
		Public Property AnoCivil As Integer
			Get
				' A NULL column reads as 0, so a stored 0 and a NULL look the same here;
				' AnoCivilHasValue tells them apart.
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoCivil)
				If Not storedValue.HasValue Then
					Return 0
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.AnoCivil, value)
			End Set
		End Property
		
		''' <summary>
		''' The getter reports whether the column is non-NULL. The setter with False writes NULL;
		''' with True it writes 0 only when the column is currently NULL, so an existing value is
		''' kept. Example: AnoCivil holds 2020, setting True leaves 2020; setting False makes the
		''' column NULL and AnoCivil then reads 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoCivilHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.AnoCivil).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoCivil)
				If Not value Then
					SetColumnValue(Columns.AnoCivil, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.AnoCivil, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same pattern as AnoCivil: NULL reads as 0, and any assignment stores a non-NULL value.
		''' </summary>
		<XmlAttribute("FK_Entidade")> _
		Public Property FK_Entidade As Integer
			Get
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Entidade)
				If Not storedValue.HasValue Then
					Return 0
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Entidade, value)
			End Set
		End Property
		
		''' <summary>
		''' Clearing writes NULL; setting True seeds 0 only if the column is still NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EntidadeHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_Entidade).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Entidade)
				If Not value Then
					SetColumnValue(Columns.FK_Entidade, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.FK_Entidade, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' NULL reads as 0; use FK_EdificioHasValue to detect NULL.
		''' </summary>
		<XmlAttribute("FK_Edificio")> _
		Public Property FK_Edificio As Integer
			Get
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Edificio)
				If Not storedValue.HasValue Then
					Return 0
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Edificio, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear and seed rules as the other Integer HasValue properties.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EdificioHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_Edificio).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Edificio)
				If Not value Then
					SetColumnValue(Columns.FK_Edificio, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.FK_Edificio, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' NULL reads as 0; use FK_PisoHasValue to detect NULL.
		''' </summary>
		<XmlAttribute("FK_Piso")> _
		Public Property FK_Piso As Integer
			Get
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Piso)
				If Not storedValue.HasValue Then
					Return 0
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Piso, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear and seed rules: False writes NULL, True seeds 0 only over NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_PisoHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_Piso).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Piso)
				If Not value Then
					SetColumnValue(Columns.FK_Piso, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.FK_Piso, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' NULL reads as 0; use FK_SalaHasValue to detect NULL.
		''' </summary>
		<XmlAttribute("FK_Sala")> _
		Public Property FK_Sala As Integer
			Get
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Sala)
				If Not storedValue.HasValue Then
					Return 0
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Sala, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear and seed rules: False writes NULL, True seeds 0 only over NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_SalaHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_Sala).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Sala)
				If Not value Then
					SetColumnValue(Columns.FK_Sala, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.FK_Sala, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' String columns have no fallback or HasValue companion; the value comes back as
		''' GetColumnValue returns it.
		''' </summary>
		<XmlAttribute("Local")> _
		Public Property Local As String
			Get
				Return GetColumnValue(Of String)(Columns.Local)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Local, value)
			End Set
		End Property
		  
		''' <summary>
		''' Same as Local; this column has no length cap in the schema.
		''' </summary>
		<XmlAttribute("Verificacoes")> _
		Public Property Verificacoes As String
			Get
				Return GetColumnValue(Of String)(Columns.Verificacoes)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Verificacoes, value)
			End Set
		End Property
		  
		<XmlAttribute("Trancado")> _
		Public Property Trancado As Boolean
			Get
				' A NULL Trancado reads as False, so it cannot be told apart from a stored False
				' without TrancadoHasValue.
				Dim storedValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Trancado)
				If Not storedValue.HasValue Then
					Return False
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.Trancado, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True seeds False when the column is NULL, which matches what the getter already
		''' shows for NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property TrancadoHasValue As Boolean
			Get
				If GetColumnValue(Of Boolean?)(Columns.Trancado).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Trancado)
				If Not value Then
					SetColumnValue(Columns.Trancado, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.Trancado, False)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A NULL date reads as 1900-01-01, so a row that actually stores 1900-01-01 also
				' looks unset here; CreatedOnHasValue checks for real NULL.
				Dim storedValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not storedValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True over NULL writes the same 1900-01-01 fallback the getter returns, so the
		''' visible CreatedOn value does not change.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Plain string pass-through with no fallback.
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
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' Same 1900-01-01 fallback as CreatedOn when the column is NULL.
				Dim storedValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not storedValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True seeds 1900-01-01 only over NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Plain string pass-through with no fallback.
		''' </summary>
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
		''' Same 1900-01-01 fallback as CreatedOn when the column is NULL.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
				Dim storedValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not storedValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return storedValue.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True seeds 1900-01-01 only over NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property DeletedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
					Return True
				End If

				Return False
			End Get
			Set(ByVal value As Boolean)
				Dim storedValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And Not storedValue.HasValue Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Plain string pass-through with no fallback.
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
		
#End Region
		
		
#Region "Shared Column Properties"
		
		''' <summary>
		''' Builds a new record from the arguments and saves it. Every nullable column is given a
		''' concrete value, so an Integer, Boolean or DateTime column is never written as NULL
		''' through this method (0, False or a default DateTime are stored as given). The key is
		''' left for the database to generate.
		''' </summary>
		Public Shared Sub Insert(varAnoCivil As Integer, varFK_Entidade As Integer, varFK_Edificio As Integer, varFK_Piso As Integer, varFK_Sala As Integer, varLocal As String, varVerificacoes As String, varTrancado As Boolean, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
			Dim item As New I_ConferenciasLog()
			
			item.AnoCivil = varAnoCivil
			
			item.FK_Entidade = varFK_Entidade
			
			item.FK_Edificio = varFK_Edificio
			
			item.FK_Piso = varFK_Piso
			
			item.FK_Sala = varFK_Sala
			
			item.Local = varLocal
			
			item.Verificacoes = varVerificacoes
			
			item.Trancado = varTrancado
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			' Inside a web request the save is attributed to the request user's name; otherwise to
			' the current thread principal's name.
			If Not HttpContext.Current Is Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		
		''' <summary>
		''' Writes a full row over an existing key. The object is not loaded first, so every column,
		''' including CreatedOn and CreatedBy, is overwritten with the arguments given.
		''' </summary>
		Public Shared Sub Update(varPK_ConferenciasLog As Integer, varAnoCivil As Integer, varFK_Entidade As Integer, varFK_Edificio As Integer, varFK_Piso As Integer, varFK_Sala As Integer, varLocal As String, varVerificacoes As String, varTrancado As Boolean, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
			Dim item As New I_ConferenciasLog()
			
			item.PK_ConferenciasLog = varPK_ConferenciasLog
			
			item.AnoCivil = varAnoCivil
			
			item.FK_Entidade = varFK_Entidade
			
			item.FK_Edificio = varFK_Edificio
			
			item.FK_Piso = varFK_Piso
			
			item.FK_Sala = varFK_Sala
			
			item.Local = varLocal
			
			item.Verificacoes = varVerificacoes
			
			item.Trancado = varTrancado
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			' Clearing IsNew makes Save treat the object as an existing row identified by
			' varPK_ConferenciasLog rather than inserting a new one.
			item.IsNew = False
			
			' Same attribution rule as Insert: the web request user when present, else the thread
			' principal.
			If Not HttpContext.Current Is Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
#End Region
		
#Region "Columns Struct"
		''' <summary>
		''' These accessors read columns by position, so they stay correct only while GetTableSchema
		''' adds columns in this same order.
		''' </summary>
		Public Shared ReadOnly Property PK_ConferenciasLogColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		''' <summary>
		''' Index 1, the second column added.
		''' </summary>
		Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		''' <summary>
		''' Index 2.
		''' </summary>
		Public Shared ReadOnly Property FK_EntidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		''' <summary>
		''' Index 3.
		''' </summary>
		Public Shared ReadOnly Property FK_EdificioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		''' <summary>
		''' Index 4.
		''' </summary>
		Public Shared ReadOnly Property FK_PisoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		''' <summary>
		''' Index 5.
		''' </summary>
		Public Shared ReadOnly Property FK_SalaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		''' <summary>
		''' Index 6.
		''' </summary>
		Public Shared ReadOnly Property LocalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		''' <summary>
		''' Index 7.
		''' </summary>
		Public Shared ReadOnly Property VerificacoesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		''' <summary>
		''' Index 8.
		''' </summary>
		Public Shared ReadOnly Property TrancadoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		''' <summary>
		''' Index 9.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		''' <summary>
		''' Index 10.
		''' </summary>
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		''' <summary>
		''' Index 11.
		''' </summary>
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		''' <summary>
		''' Index 12.
		''' </summary>
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		''' <summary>
		''' Index 13.
		''' </summary>
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		''' <summary>
		''' Index 14, the last column added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
#End Region
		
#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings that the instance properties pass to GetColumnValue and
		''' SetColumnValue.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic structure must declare at least one instance member, and the shared
			''' fields below do not count toward that.
			''' </summary>
			Public Reserved As Integer
			
			''' <summary>
			''' Each string must equal the ColumnName given in GetTableSchema, since values are
			''' looked up by this name; renaming a column means changing both places.
			''' </summary>
			Public Shared PK_ConferenciasLog As String = "PK_ConferenciasLog"
			Public Shared AnoCivil As String = "AnoCivil"
			Public Shared FK_Entidade As String = "FK_Entidade"
			Public Shared FK_Edificio As String = "FK_Edificio"
			Public Shared FK_Piso As String = "FK_Piso"
			Public Shared FK_Sala As String = "FK_Sala"
			Public Shared Local As String = "Local"
			Public Shared Verificacoes As String = "Verificacoes"
			Public Shared Trancado As String = "Trancado"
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
