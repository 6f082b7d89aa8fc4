' Maps three tables of the "Inventario" data provider to SubSonic ActiveRecord entities and lists.
' Each record class builds its table schema once, on first construction or first read of Schema,
' and registers it with the provider; its properties then read and write column values by the
' names held in its nested Columns structure. The shared Insert and Update methods fill a fresh
' record from parameters and save it with the name of the current web or thread user. The *Column
' properties return schema columns by position, so their indexes depend on the order
' GetTableSchema adds the columns. Each collection's Filter prunes already-loaded items in memory
' against the list's where criteria.
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_Fornecedor class.
	''' </summary>
	<Serializable()>
	Public Class I_FornecedorCollection
		Inherits ActiveList(Of I_Fornecedor, I_FornecedorCollection)
		''' <summary>
		''' Empty on purpose: storage and the inherited wheres criteria read by Filter both come
		''' from the ActiveList base.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>I_FornecedorCollection</returns>
		Public Function Filter() As I_FornecedorCollection
			' Walks from the last index down so that removing an item never shifts an index not
			' yet visited; with three items, removing index 2 leaves indexes 0 and 1 where they
			' were.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Fornecedor = Me(i)
				' Every criterion must hold for an item to stay, so the criteria combine as AND;
				' the item is dropped at the first one it fails.
				For Each col As SubSonic.Where In wheres
					' Looks up a public property whose name equals the criterion's column name;
					' the properties below are named exactly like the Columns strings, so criteria
					' built from those strings resolve.
					Dim piInfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
					Dim shouldRemove As Boolean = False
					If piInfo.CanRead Then
						Dim val As Object = piInfo.GetValue(item, Nothing)

						' Only Equals is evaluated; a criterion with any other comparison leaves
						' shouldRemove False and therefore keeps the item.
						Select Case col.Comparison
							Case SubSonic.Comparison.Equals
								' Object.Equals compares the boxed values including their types,
								' so an Integer property value of 5 against a Long parameter of 5
								' counts as unequal and the item is removed; Nothing equals
								' Nothing.
								If Not Object.Equals(val, col.ParameterValue) Then
									shouldRemove = True
								End If
								Exit Select
						End Select
					End If

					If shouldRemove Then
						' Once the item is gone the remaining criteria are skipped, since there is
						' nothing left to test.
						Me.Remove(item)
						Exit For
					End If
				Next
			Next

			' Returns the same instance, pruned in place, so any other reference to this list sees
			' the removals too.
			Return Me
		End Function


	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Fornecedor table.
	''' </summary>
	<Serializable()>
	Public Class I_Fornecedor
		Inherits ActiveRecord(Of I_Fornecedor)
#Region "Default Settings"
		''' <summary>
		''' Applies the column defaults before a new record is marked or an existing one loaded.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Builds an unsaved record: the schema must exist before defaults can be applied, and
		''' MarkNew makes a later Save insert a row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' True forces the database defaults; False applies no defaults at all, unlike the
		''' parameterless constructor.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		''' <summary>
		''' Loads the row whose primary key equals keyID into this instance.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads a row by matching one column, named as in Columns, against columnValue.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Called first by every constructor, because loading and defaults both need the shared
		''' schema in place.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub


#End Region

		''' <summary>
		''' Lazily builds the schema, so the shared helpers below work even if no instance has been
		''' created yet.
		''' </summary>
		Public Shared ReadOnly Property Schema As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property

		Private Shared Sub GetTableSchema()
			' The guard keeps repeated constructions from rebuilding the schema or registering it
			' with the provider a second time.
			If Not IsSchemaInitialized Then
				Dim schema As TableSchema.Table = New TableSchema.Table("I_Fornecedor", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns

				Dim colvarPkFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Columns are added in this order, giving the positions 0 to 6 that the *Column
				' properties rely on; inserting or reordering a column here shifts those indexes.
				colvarPkFornecedor.ColumnName = "Pk_Fornecedor"
				colvarPkFornecedor.DataType = DbType.Int32
				colvarPkFornecedor.MaxLength = 0
				' The database assigns this key, so Insert never sets it.
				colvarPkFornecedor.AutoIncrement = True
				colvarPkFornecedor.IsNullable = False
				colvarPkFornecedor.IsPrimaryKey = True
				colvarPkFornecedor.IsForeignKey = False
				colvarPkFornecedor.IsReadOnly = False
				schema.Columns.Add(colvarPkFornecedor)

				Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNome.ColumnName = "Nome"
				' Nome and NIF are AnsiString, while CreatedBy and ModifiedBy below are String
				' with length 250.
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 500
				colvarNome.AutoIncrement = False
				colvarNome.IsNullable = True
				colvarNome.IsPrimaryKey = False
				colvarNome.IsForeignKey = False
				colvarNome.IsReadOnly = False
				schema.Columns.Add(colvarNome)

				Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNIF.ColumnName = "NIF"
				colvarNIF.DataType = DbType.AnsiString
				colvarNIF.MaxLength = 50
				colvarNIF.AutoIncrement = False
				colvarNIF.IsNullable = True
				colvarNIF.IsPrimaryKey = False
				colvarNIF.IsForeignKey = False
				colvarNIF.IsReadOnly = False
				schema.Columns.Add(colvarNIF)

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

				' BaseSchema is set here, which is what makes Schema stop calling SetSQLProps on
				' later reads; the provider registration that follows lets queries find the table
				' by name.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Fornecedor", schema)
			End If
		End Sub

		''' <summary>
		''' Starts a query over this table using the lazily built schema.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

		<XmlAttribute("Pk_Fornecedor")>
		Public Property [Pk_Fornecedor]() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Fornecedor)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_Fornecedor, value)
			End Set
		End Property


		<XmlAttribute("Nome")>
		Public Property [Nome]() As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property


		<XmlAttribute("NIF")>
		Public Property [NIF]() As String
			Get
				Return GetColumnValue(Of String)(Columns.NIF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIF, value)
			End Set
		End Property


		<XmlAttribute("CreatedOn")>
		Public Property [CreatedOn]() As DateTime
			Get
				' A null column reads as 1 January 1900, so this getter cannot tell null from a
				' stored 1900-01-01; use CreatedOnHasValue for that.
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not generated.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return generated.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()>
		Public Property [CreatedOnHasValue]() As Boolean
			Get
				' True only when the column holds a real date, null giving False.
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

				' Setting False writes null; setting True keeps an existing date and only writes 1
				' January 1900 when the column was null.
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else
					If value And Not generated.HasValue Then
						SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		<XmlAttribute("ModifiedOn")>
		Public Property [ModifiedOn]() As DateTime
			Get
				' Same null mapping as CreatedOn: a null ModifiedOn reads as 1 January 1900.
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not generated.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return generated.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()>
		Public Property [ModifiedOnHasValue]() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

				' Same rule as CreatedOnHasValue: False clears the date, True fills 1 January 1900
				' only when it was null.
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else
					If value And Not generated.HasValue Then
						SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		<XmlAttribute("CreatedBy")>
		Public Property [CreatedBy]() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property


		<XmlAttribute("ModifiedBy")>
		Public Property [ModifiedBy]() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property


		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			' The parameterless constructor applies defaults and marks the record new, so Save
			' below inserts.
			Dim item As I_Fornecedor = New I_Fornecedor()

			item.Nome = varNome

			item.NIF = varNIF

			' The date parameters are not nullable, so Insert always writes a date; there is no
			' way to leave CreatedOn or ModifiedOn null through this method.
			item.CreatedOn = varCreatedOn

			item.ModifiedOn = varModifiedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedBy = varModifiedBy

			' Outside a web request there is no HttpContext, so the thread principal's name is
			' passed to Save instead.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPk_Fornecedor As Integer, ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			' Starts from a new record and overwrites every column from the parameters, so any
			' column passed as Nothing is written as null, not kept.
			Dim item As I_Fornecedor = New I_Fornecedor()

			item.Pk_Fornecedor = varPk_Fornecedor

			item.Nome = varNome

			item.NIF = varNIF

			item.CreatedOn = varCreatedOn

			item.ModifiedOn = varModifiedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedBy = varModifiedBy

			' Clearing IsNew turns the Save into an update of the row whose key is
			' varPk_Fornecedor rather than an insert.
			item.IsNew = False

			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Index 0 is the key because GetTableSchema adds it first.
		''' </summary>
		Public Shared ReadOnly Property Pk_FornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		''' <summary>
		''' Index 6 is the last of the seven columns added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property


		#Region "Columns Struct"
		''' <summary>
		''' Holds the column names used as keys for GetColumnValue and SetColumnValue; x exists
		''' because a Visual Basic structure must declare at least one instance member.
		''' </summary>
		Public Structure Columns
			Dim x As Integer
			Public Shared Pk_Fornecedor As String = "Pk_Fornecedor"
			Public Shared Nome As String = "Nome"
			Public Shared NIF As String = "NIF"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		#End Region
	End Class
	''' <summary>
	''' Strongly-typed collection for the I_Imagem class.
	''' </summary>
	<Serializable()>
	Public Class I_ImagemCollection
		Inherits ActiveList(Of I_Imagem, I_ImagemCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>I_ImagemCollection</returns>
		Public Function Filter() As I_ImagemCollection
			' Same backward walk as the supplier list, so removals do not disturb indexes still to
			' be visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Imagem = Me(i)
				' Criteria combine as AND; only Equals comparisons can remove an item.
				For Each col As SubSonic.Where In wheres
					' Resolves properties by exact name, so a criterion must use PK_Imagem with
					' this capitalisation, unlike Pk_Fornecedor.
					Dim piInfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
					Dim shouldRemove As Boolean = False
					If piInfo.CanRead Then
						Dim val As Object = piInfo.GetValue(item, Nothing)

						Select Case col.Comparison
							Case SubSonic.Comparison.Equals
								' Boxed values of different types, such as an Integer key against
								' a Long parameter, compare unequal and cause removal.
								If Not Object.Equals(val, col.ParameterValue) Then
									shouldRemove = True
								End If
								Exit Select
						End Select
					End If

					If shouldRemove Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next

			' The same instance is returned after pruning in place.
			Return Me
		End Function


	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Imagem table.
	''' </summary>
	<Serializable()>
	Public Class I_Imagem
		Inherits ActiveRecord(Of I_Imagem)
#Region "Default Settings"
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Schema first, then defaults, then MarkNew so that Save inserts.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' Only a True argument applies defaults, and those come from the database.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Must run before any load or default, so every constructor calls it first.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub


#End Region

		''' <summary>
		''' Builds the schema on first read if no instance has built it yet.
		''' </summary>
		Public Shared ReadOnly Property Schema As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property

		Private Shared Sub GetTableSchema()
			' Guarded so the schema is created and registered with the provider at most once.
			If Not IsSchemaInitialized Then
				Dim schema As TableSchema.Table = New TableSchema.Table("I_Imagem", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns

				Dim colvarPKImagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Order here differs from I_Fornecedor: key 0, Imagem 1, CreatedOn 2, CreatedBy 3,
				' ModifiedOn 4, ModifiedBy 5, matching the *Column properties below.
				colvarPKImagem.ColumnName = "PK_Imagem"
				colvarPKImagem.DataType = DbType.Int32
				colvarPKImagem.MaxLength = 0
				colvarPKImagem.AutoIncrement = True
				colvarPKImagem.IsNullable = False
				colvarPKImagem.IsPrimaryKey = True
				colvarPKImagem.IsForeignKey = False
				colvarPKImagem.IsReadOnly = False
				schema.Columns.Add(colvarPKImagem)

				Dim colvarImagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarImagem.ColumnName = "Imagem"
				' Binary with the largest Integer length, so the schema imposes no practical size
				' limit on the stored bytes.
				colvarImagem.DataType = DbType.Binary
				colvarImagem.MaxLength = Integer.MaxValue
				colvarImagem.AutoIncrement = False
				colvarImagem.IsNullable = True
				colvarImagem.IsPrimaryKey = False
				colvarImagem.IsForeignKey = False
				colvarImagem.IsReadOnly = False
				schema.Columns.Add(colvarImagem)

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
				' Here the audit names are AnsiString of length 50, shorter than the 250-character
				' String columns of I_Fornecedor.
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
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
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)

				' Setting BaseSchema ends the lazy rebuilds in Schema; the schema is then
				' registered under "I_Imagem" for later queries.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Imagem", schema)
			End If
		End Sub

		''' <summary>
		''' Builds a query over this table from the lazily created schema.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

		<XmlAttribute("PK_Imagem")>
		Public Property [PK_Imagem]() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_Imagem)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_Imagem, value)
			End Set
		End Property


		<XmlAttribute("Imagem")>
		Public Property [Imagem]() As Byte()
			Get
				' Returns the stored byte array, or Nothing when the column is null.
				Return GetColumnValue(Of Byte())(Columns.Imagem)
			End Get
			Set(ByVal value As Byte())
				SetColumnValue(Columns.Imagem, value)
			End Set
		End Property


		<XmlAttribute("CreatedOn")>
		Public Property [CreatedOn]() As DateTime
			Get
				' A null date reads as 1 January 1900; check CreatedOnHasValue to distinguish it
				' from a real value.
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not generated.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return generated.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()>
		Public Property [CreatedOnHasValue]() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

				' False clears the date; True writes 1 January 1900 only when the column is still
				' null.
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else
					If value And Not generated.HasValue Then
						SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		<XmlAttribute("CreatedBy")>
		Public Property [CreatedBy]() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property


		<XmlAttribute("ModifiedOn")>
		Public Property [ModifiedOn]() As DateTime
			Get
				' Null maps to 1 January 1900 on read, as with CreatedOn.
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not generated.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return generated.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()>
		Public Property [ModifiedOnHasValue]() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim generated As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

				' False writes null; True keeps an existing date or fills 1 January 1900.
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else
					If value And Not generated.HasValue Then
						SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		<XmlAttribute("ModifiedBy")>
		Public Property [ModifiedBy]() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property


		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varImagem As Byte(), ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' Parameters follow the column order of this table, with CreatedBy before ModifiedOn,
			' which differs from I_Fornecedor.Insert.
			Dim item As I_Imagem = New I_Imagem()

			item.Imagem = varImagem

			' Non-nullable parameters mean both dates are always written; they cannot be left null
			' here.
			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' Uses the web user's name inside a request, otherwise the thread principal's name.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_Imagem As Integer, ByVal varImagem As Byte(), ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' Every column is overwritten from the parameters, so passing Nothing for the image
			' stores null.
			Dim item As I_Imagem = New I_Imagem()

			item.PK_Imagem = varPK_Imagem

			item.Imagem = varImagem

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' Clearing IsNew makes Save update the row keyed by varPK_Imagem instead of inserting.
			item.IsNew = False

			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Index 0 is the key, added first in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_ImagemColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property ImagemColumn() As TableSchema.TableColumn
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

		''' <summary>
		''' Index 5 is the last of the six columns added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property


		#Region "Columns Struct"
		''' <summary>
		''' Names used as column keys by the properties and by Filter lookups; x satisfies the rule
		''' that a structure needs an instance member.
		''' </summary>
		Public Structure Columns
			Dim x As Integer
			Public Shared PK_Imagem As String = "PK_Imagem"
			Public Shared Imagem As String = "Imagem"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		#End Region
	End Class
	''' <summary>
	''' Strongly-typed collection for the I_Inventario class.
	''' </summary>
	<Serializable()>
	Public Class I_InventarioCollection
		Inherits ActiveList(Of I_Inventario, I_InventarioCollection)
		''' <summary>
		''' Storage and the wheres criteria come from the ActiveList base.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>I_InventarioCollection</returns>
		Public Function Filter() As I_InventarioCollection
			' Iterates from the end so removals leave unvisited indexes intact; with two items,
			' removing index 1 leaves index 0 untouched.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Inventario = Me(i)
				For Each col As SubSonic.Where In wheres
					' Property lookup by exact name; a criterion naming a missing property yields
					' no PropertyInfo.
					Dim piInfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
					Dim shouldRemove As Boolean = False
					If piInfo.CanRead Then
						Dim val As Object = piInfo.GetValue(item, Nothing)

						' Only Equals criteria are applied; other comparisons keep the item.
						Select Case col.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, col.ParameterValue) Then
									shouldRemove = True
								End If
								Exit Select
						End Select
					End If

					If shouldRemove Then
						Me.Remove(item)
						' Stops testing further criteria once the item has been removed.
						Exit For
					End If
				Next
			Next

			' Returns this same list after in-place pruning.
			Return Me
		End Function


	End Class

End Namespace
