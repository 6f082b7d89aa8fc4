' Maps one table of the "Inventario" data provider to SubSonic objects: I_ControloAcessos is one
' row and I_ControloAcessosCollection a list of rows. Every constructor first calls SetSQLProps,
' which builds the column metadata once per class, stores it in BaseSchema and registers it with
' the provider; the Schema property builds it on demand too. The typed properties read and write
' values through GetColumnValue and SetColumnValue, keyed by the names in the Columns structure.
' Nullable columns expose a non-null default plus a matching HasValue flag. The shared Insert and
' Update helpers fill a record from parameters and save it under the current identity name.
Imports SubSonic
Imports System.Xml.Serialization
Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_ControloAcessos class.
	''' </summary>
	<Serializable()> _
	Public Class I_ControloAcessosCollection
		Inherits ActiveList(Of I_ControloAcessos, I_ControloAcessosCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Narrows the list in place to the items that pass every Where in the inherited wheres
		''' list. Each ColumnName is looked up by reflection as a property name, so it must match a
		''' public property of the record. Only Comparison.Equals is handled; any other comparison
		''' leaves bRemove False, so it never removes an item. The same instance is returned, not a
		''' copy.
		''' </summary>
		Public Function Filter() As I_ControloAcessosCollection
			' Runs from the last index down so that removing item i only shifts items already
			' visited. With Count 3, removing index 2 leaves indexes 1 and 0 where the loop
			' expects them.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_ControloAcessos = Me(i)
				For Each w As Where In wheres
					Dim bRemove As Boolean = False
					Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If prop.CanRead Then
						Dim value As Object = prop.GetValue(item, Nothing)
						Select Case w.Comparison
							Case Comparison.Equals
								' Object.Equals compares the boxed property value with the
								' parameter, so the types must match as well as the values:
								' Integer 5 equals a boxed Integer 5, but not a boxed Long 5.
								If Not Object.Equals(value, w.ParameterValue) Then
									bRemove = True
								End If
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						' The item is already gone, so the remaining wheres are skipped rather
						' than calling Remove again for the same item.
						Exit For
					End If
				Next
			Next
			Return Me
		End Function

	End Class
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_ControloAcessos table.
	''' </summary>
	<Serializable()> _
	Public Class I_ControloAcessos
		Inherits ActiveRecord(Of I_ControloAcessos)
		#Region ".ctors and Default Settings"

		''' <summary>
		''' Schema setup comes first in every constructor, so the shared column metadata exists
		''' before defaults are applied or the record is marked new.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' When useDatabaseDefaults is False, neither InitSetDefaults nor ForceDefaults runs, so
		''' the new record starts with no defaults applied.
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
		''' Loads an existing row by primary key. MarkNew is not called here.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by an arbitrary column name and value instead of the key. The name should be one
		''' of the Columns entries.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Shared, so the schema is built once for the class and not once per instance; the guard
		''' lives in GetTableSchema.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

		#End Region

		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily, so shared callers such as CreateQuery and the typed column
		''' properties work before any instance is created.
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
		''' The IsSchemaInitialized check makes repeat calls no-ops. The order of the Columns.Add
		''' calls fixes the indexes 0 to 11 used by the typed column properties, so inserting a
		''' column in the middle shifts every later index.
		''' </summary>
		Private Shared Sub GetTableSchema()

			If Not IsSchemaInitialized Then
				' The provider name "Inventario" is used here and again when the schema is
				' registered, so both must change together.
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_ControloAcessos", TableType.Table, DataService.GetInstance("Inventario"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'set columns
				Dim colvarPKControloAcessos As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPKControloAcessos.ColumnName = "PK_ControloAcessos"
				colvarPKControloAcessos.DataType = DbType.Int32
				colvarPKControloAcessos.MaxLength = 0
				' Auto-increment marks the key as database-generated. Insert never assigns
				' PK_ControloAcessos, while Update sets it to pick the row.
				colvarPKControloAcessos.AutoIncrement = True
				colvarPKControloAcessos.IsNullable = False
				colvarPKControloAcessos.IsPrimaryKey = True
				colvarPKControloAcessos.IsForeignKey = False
				colvarPKControloAcessos.IsReadOnly = False
				schemaTable.Columns.Add(colvarPKControloAcessos)

				Dim colvarFKUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKUtilizador.ColumnName = "FK_Utilizador"
				colvarFKUtilizador.DataType = DbType.Int32
				colvarFKUtilizador.MaxLength = 0
				colvarFKUtilizador.AutoIncrement = False
				colvarFKUtilizador.IsNullable = True
				colvarFKUtilizador.IsPrimaryKey = False
				colvarFKUtilizador.IsForeignKey = False
				colvarFKUtilizador.IsReadOnly = False
				schemaTable.Columns.Add(colvarFKUtilizador)

				Dim colvarTipoUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTipoUtilizador.ColumnName = "TipoUtilizador"
				colvarTipoUtilizador.DataType = DbType.AnsiString
				' Text columns are AnsiString: 255 characters for TipoUtilizador and EnderecoIP,
				' and 250 for the CreatedBy, ModifiedBy and DeletedBy audit columns.
				colvarTipoUtilizador.MaxLength = 255
				colvarTipoUtilizador.AutoIncrement = False
				colvarTipoUtilizador.IsNullable = True
				colvarTipoUtilizador.IsPrimaryKey = False
				colvarTipoUtilizador.IsForeignKey = False
				colvarTipoUtilizador.IsReadOnly = False
				schemaTable.Columns.Add(colvarTipoUtilizador)

				Dim colvarEnderecoIP As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarEnderecoIP.ColumnName = "EnderecoIP"
				colvarEnderecoIP.DataType = DbType.AnsiString
				colvarEnderecoIP.MaxLength = 255
				colvarEnderecoIP.AutoIncrement = False
				colvarEnderecoIP.IsNullable = True
				colvarEnderecoIP.IsPrimaryKey = False
				colvarEnderecoIP.IsForeignKey = False
				colvarEnderecoIP.IsReadOnly = False
				schemaTable.Columns.Add(colvarEnderecoIP)

				Dim colvarDataEntrada As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDataEntrada.ColumnName = "DataEntrada"
				colvarDataEntrada.DataType = DbType.DateTime
				colvarDataEntrada.MaxLength = 0
				colvarDataEntrada.AutoIncrement = False
				colvarDataEntrada.IsNullable = True
				colvarDataEntrada.IsPrimaryKey = False
				colvarDataEntrada.IsForeignKey = False
				colvarDataEntrada.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataEntrada)

				Dim colvarDataSaida As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDataSaida.ColumnName = "DataSaida"
				colvarDataSaida.DataType = DbType.DateTime
				colvarDataSaida.MaxLength = 0
				colvarDataSaida.AutoIncrement = False
				colvarDataSaida.IsNullable = True
				colvarDataSaida.IsPrimaryKey = False
				colvarDataSaida.IsForeignKey = False
				colvarDataSaida.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataSaida)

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

				' BaseSchema is assigned before the provider registration, so Schema returns this
				' table even if a later step throws.
				BaseSchema = schemaTable
				DataService.Providers("Inventario").AddSchema("I_ControloAcessos", schemaTable)
			End If
		End Sub

		#End Region

		#Region "Query Accessor"
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region

		#Region "Props"

		<XmlAttribute("PK_ControloAcessos")> _
		Public Property PK_ControloAcessos() As Integer
			Get
				' The key column is not nullable, so it is read directly as Integer without a
				' HasValue companion.
				Return GetColumnValue(Of Integer)(Columns.PK_ControloAcessos)
			End Get
			Set
				SetColumnValue(Columns.PK_ControloAcessos, Value)
			End Set
		End Property

		<XmlAttribute("FK_Utilizador")> _
		Public Property FK_Utilizador() As Integer
			Get
				' A NULL column reads as 0, which looks the same as a stored 0. Use
				' FK_UtilizadorHasValue to tell them apart.
				Dim returnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador)
				If returnValue Is Nothing Then
					Return 0
				Else
					Return returnValue
				End If
			End Get
			Set
				' Assigning through this Integer property always stores a value. To store NULL,
				' set FK_UtilizadorHasValue to False.
				SetColumnValue(Columns.FK_Utilizador, Value)
			End Set
		End Property

		'''<summary>
		''' Returns true if the FK_Utilizador is set, false otherwise.
		'''</summary>
		<XmlIgnore()> _
		Public Property FK_UtilizadorHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get

			Set
				' False clears the column to Nothing. True writes 0 only when the column is NULL,
				' so an existing value such as 42 is kept.
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador)
				If Not value Then
					SetColumnValue(Columns.FK_Utilizador, Nothing)
				ElseIf value And val Is Nothing Then
					' "Is" binds tighter than "And", so the test reads value And (val Is Nothing).
					' Because False was handled above, this reduces to "column currently NULL".
					SetColumnValue(Columns.FK_Utilizador, DirectCast(0, Integer))
				End If
			End Set
		End Property

		<XmlAttribute("TipoUtilizador")> _
		Public Property TipoUtilizador() As String
			Get
				' Text columns have no HasValue companion; the getter returns whatever
				' GetColumnValue gives for the column.
				Return GetColumnValue(Of String)(Columns.TipoUtilizador)
			End Get
			Set
				SetColumnValue(Columns.TipoUtilizador, Value)
			End Set
		End Property

		<XmlAttribute("EnderecoIP")> _
		Public Property EnderecoIP() As String
			Get
				Return GetColumnValue(Of String)(Columns.EnderecoIP)
			End Get
			Set
				SetColumnValue(Columns.EnderecoIP, Value)
			End Set
		End Property

		<XmlAttribute("DataEntrada")> _
		Public Property DataEntrada() As DateTime
			Get
				Dim returnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEntrada)
				If returnValue Is Nothing Then
					' A NULL DataEntrada reads as 1900-01-01. A stored 1900-01-01 looks the same,
					' so check DataEntradaHasValue.
					Return New DateTime(1900, 1, 1)
				Else
					Return returnValue
				End If
			End Get
			Set
				SetColumnValue(Columns.DataEntrada, Value)
			End Set
		End Property

		'''<summary>
		''' Returns true if the DataEntrada is set, false otherwise.
		'''</summary>
		<XmlIgnore()> _
		Public Property DataEntradaHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEntrada) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get

			Set
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEntrada)
				If Not value Then
					SetColumnValue(Columns.DataEntrada, Nothing)
				ElseIf value And val Is Nothing Then
					' Setting the flag to True on a NULL column stores the same 1900-01-01 date
					' the getter substitutes. After that, HasValue is True and the getter returns
					' the same date.
					SetColumnValue(Columns.DataEntrada, DirectCast(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property

		<XmlAttribute("DataSaida")> _
		Public Property DataSaida() As DateTime
			Get
				Dim returnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataSaida)
				If returnValue Is Nothing Then
					' Same NULL-to-1900-01-01 mapping as DataEntrada. DataSaidaHasValue tells a
					' real value from the substitute.
					Return New DateTime(1900, 1, 1)
				Else
					Return returnValue
				End If
			End Get
			Set
				SetColumnValue(Columns.DataSaida, Value)
			End Set
		End Property

		'''<summary>
		''' Returns true if the DataSaida is set, false otherwise.
		'''</summary>
		<XmlIgnore()> _
		Public Property DataSaidaHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataSaida) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get

			Set
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataSaida)
				If Not value Then
					SetColumnValue(Columns.DataSaida, Nothing)
				ElseIf value And val Is Nothing Then
					' True on a NULL column stores 1900-01-01; True on a set column changes
					' nothing.
					SetColumnValue(Columns.DataSaida, DirectCast(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim returnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If returnValue Is Nothing Then
					' CreatedOn follows the same 1900-01-01 convention for NULL.
					Return New DateTime(1900, 1, 1)
				Else
					Return returnValue
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property

		'''<summary>
		''' Returns true if the CreatedOn is set, false otherwise.
		'''</summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get

			Set
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And val Is Nothing Then
					' The flag setter only writes when clearing the column or filling a NULL one.
					SetColumnValue(Columns.CreatedOn, DirectCast(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim returnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If returnValue Is Nothing Then
					' ModifiedOn maps NULL to 1900-01-01 like the other date columns.
					Return New DateTime(1900, 1, 1)
				Else
					Return returnValue
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property

		'''<summary>
		''' Returns true if the ModifiedOn is set, false otherwise.
		'''</summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get

			Set
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And val Is Nothing Then
					' True on a NULL column stores 1900-01-01; True on a set column keeps its
					' value.
					SetColumnValue(Columns.ModifiedOn, DirectCast(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property

		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim returnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If returnValue Is Nothing Then
					' DeletedOn maps NULL to 1900-01-01. Use DeletedOnHasValue to see whether the
					' column is NULL.
					Return New DateTime(1900, 1, 1)
				Else
					Return returnValue
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, Value)
			End Set
		End Property

		'''<summary>
		''' Returns true if the DeletedOn is set, false otherwise.
		'''</summary>
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get

			Set
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And val Is Nothing Then
					' True on a NULL column stores 1900-01-01; True on a set column changes
					' nothing.
					SetColumnValue(Columns.DeletedOn, DirectCast(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property

		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, Value)
			End Set
		End Property

		#End Region

		#Region "ObjectDataSource support"

		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_Utilizador As Integer, ByVal varTipoUtilizador As String, ByVal varEnderecoIP As String, ByVal varDataEntrada As DateTime, ByVal varDataSaida As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			' The default constructor marks the record new, so Save inserts a row. The parameters
			' are non-nullable, so every integer and date column receives a value. Passing
			' 1900-01-01 stores that date instead of NULL.
			Dim item As I_ControloAcessos = New I_ControloAcessos()
			item.FK_Utilizador = varFK_Utilizador
			item.TipoUtilizador = varTipoUtilizador
			item.EnderecoIP = varEnderecoIP
			item.DataEntrada = varDataEntrada
			item.DataSaida = varDataSaida
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			' Inside a web request, the request user's name is passed to Save. Otherwise, the
			' current thread principal's name is passed.
			If Not System.Web.HttpContext.Current Is Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_ControloAcessos As Integer, ByVal varFK_Utilizador As Integer, ByVal varTipoUtilizador As String, ByVal varEnderecoIP As String, ByVal varDataEntrada As DateTime, ByVal varDataSaida As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			' The record is built from the parameters rather than loaded, so every listed column
			' is overwritten with what the caller passes, including the audit columns.
			Dim item As I_ControloAcessos = New I_ControloAcessos()
			item.PK_ControloAcessos = varPK_ControloAcessos
			item.FK_Utilizador = varFK_Utilizador
			item.TipoUtilizador = varTipoUtilizador
			item.EnderecoIP = varEnderecoIP
			item.DataEntrada = varDataEntrada
			item.DataSaida = varDataSaida
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			' The default constructor marked the item new. Clearing IsNew makes Save treat it as
			' the existing row identified by varPK_ControloAcessos.
			item.IsNew = False
			If Not System.Web.HttpContext.Current Is Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		#End Region

		#Region "Typed Columns"

		Public Shared ReadOnly Property PK_ControloAcessosColumn() As TableSchema.TableColumn
			Get
				' Index 0 is the first column added in GetTableSchema. Each typed column property
				' below uses the next index in that same order, up to 11.
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FK_UtilizadorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property TipoUtilizadorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property DataEntradaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property DataSaidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property

		#End Region

		#Region "Columns Struct"
		''' <summary>
		''' Column-name constants used as keys by the properties. The names must equal the
		''' ColumnName strings set in GetTableSchema.
		''' </summary>
		Public Structure Columns

			''' <summary>
			''' A Visual Basic structure must declare at least one instance member; Reserved is the
			''' only one here, next to the shared names.
			''' </summary>
			Public Reserved As Integer
			''' <summary>
			''' With no access keyword, members of a Structure are Public, so these names can be
			''' used from outside the class.
			''' </summary>
			Shared PK_ControloAcessos As String = "PK_ControloAcessos"
			Shared FK_Utilizador As String = "FK_Utilizador"
			Shared TipoUtilizador As String = "TipoUtilizador"
			Shared EnderecoIP As String = "EnderecoIP"
			Shared DataEntrada As String = "DataEntrada"
			Shared DataSaida As String = "DataSaida"
			Shared CreatedOn As String = "CreatedOn"
			Shared CreatedBy As String = "CreatedBy"
			Shared ModifiedOn As String = "ModifiedOn"
			Shared ModifiedBy As String = "ModifiedBy"
			Shared DeletedOn As String = "DeletedOn"
			Shared DeletedBy As String = "DeletedBy"

		End Structure

		#End Region

	End Class
End Namespace
