' Defines the SubSonic ActiveRecord type for the I_AmortizacaoInventario table in the Inventario
' database, together with its ActiveList collection. The schema is built once in GetTableSchema,
' stored in BaseSchema and registered with the Inventario provider; every constructor calls
' SetSQLProps first, so the schema exists before any column is touched. Properties read and write
' through GetColumnValue and SetColumnValue, keyed by the names in the Columns structure, while
' the typed column accessors pick schema columns by position. Nullable numeric and date columns
' are exposed as a plain value plus a HasValue flag that tells NULL apart from the default value.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Namespace DAL

	''' <summary>
	''' A class which represents the I_AmortizacaoInventario table in the Inventario Database.
	''' </summary>
	<Serializable()> _
	Partial Public Class I_AmortizacaoInventarioCollection
		Inherits ActiveList(Of I_AmortizacaoInventario, I_AmortizacaoInventarioCollection)
		Public Sub New()
		End Sub
		
		''' <summary>
		''' Removes from this collection every item that fails any Equals condition held by the
		''' list, then returns this same instance rather than a copy, so the conditions combine as
		''' AND.
		''' </summary>
		Public Function Filter() As I_AmortizacaoInventarioCollection
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_AmortizacaoInventario = Me(i)
				' With no stored conditions this loop never runs, and the collection comes back
				' unchanged.
				For Each w As SubSonic.Where In Me.wheres
					Dim shouldRemove As Boolean = False
					Dim propInfo As Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
					If propInfo.CanRead Then
						Dim val As Object = propInfo.GetValue(item, Nothing)
						' Only Equals conditions are checked. Any other comparison leaves shouldRemove
						' False, so it never removes an item.
						Select Case w.Comparison
							Case SubSonic.Comparison.Equals
								' shouldRemove becomes True when the value differs. Boxed Equals also
								' compares types, so an Integer property of 5 against a Long
								' parameter of 5 counts as different and the item is dropped.
								If Not Object.Equals(val, w.ParameterValue) Then
									shouldRemove = True
								End If
								Exit Select
						
						End Select
					End If
					' Exit For stops checking the remaining conditions once the item is gone, so
					' an item is removed at most once.
					If shouldRemove Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_AmortizacaoInventario table.
	''' </summary>
	<Serializable()> _
	Partial Public Class I_AmortizacaoInventario
		Inherits ActiveRecord(Of I_AmortizacaoInventario)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Used for brand-new rows: schema first, then the values from SetDefaults, then MarkNew so
		''' that the next Save inserts.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			Me.InitSetDefaults()
			Me.MarkNew()
		End Sub
		
		''' <summary>
		''' Skips SetDefaults. With True, ForceDefaults runs instead; with False, neither default
		''' step runs before MarkNew.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
			If useDatabaseDefaults Then
					Me.ForceDefaults()
			End If
			Me.MarkNew()
		End Sub
		
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID. Unlike the parameterless constructor, it
		''' does not call MarkNew itself.
		''' </summary>
		Public Sub New(keyID As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by matching columnName against columnValue instead of by key; columnName is a
		''' table column name such as those in Columns.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared, so it acts on the type-wide schema and not on this instance; the guard in
		''' GetTableSchema makes the call from every constructor cheap after the first.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first access, so shared callers such as CreateQuery and the typed
		''' column accessors work before any instance exists.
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
			' The IsSchemaInitialized guard means the schema is built and registered once; later
			' calls, including one from each constructor, do nothing.
			If (Not IsSchemaInitialized) Then
				'Schema declaration
				Dim schemaTable As New TableSchema.Table("I_AmortizacaoInventario", TableType.Table, DataService.GetInstance("Inventario"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPk_AmortizacaoInventario As New TableSchema.TableColumn(schemaTable)
				colvarPk_AmortizacaoInventario.ColumnName = "Pk_AmortizacaoInventario"
				colvarPk_AmortizacaoInventario.DataType = DbType.Int32
				colvarPk_AmortizacaoInventario.MaxLength = 0
				' AutoIncrement on the primary key means the database assigns this value on
				' insert, so Insert never sets it and Update must supply it.
				colvarPk_AmortizacaoInventario.AutoIncrement = True
				colvarPk_AmortizacaoInventario.IsNullable = False
				colvarPk_AmortizacaoInventario.IsPrimaryKey = True
				colvarPk_AmortizacaoInventario.IsForeignKey = False
				colvarPk_AmortizacaoInventario.IsReadOnly = False
				schemaTable.Columns.Add(colvarPk_AmortizacaoInventario)
				
				Dim colvarFk_Iventario As New TableSchema.TableColumn(schemaTable)
				colvarFk_Iventario.ColumnName = "Fk_Iventario"
				colvarFk_Iventario.DataType = DbType.Int32
				colvarFk_Iventario.MaxLength = 0
				colvarFk_Iventario.AutoIncrement = False
				' This column and every other non-key column are nullable, which is why the
				' numeric and date properties come with a HasValue companion.
				colvarFk_Iventario.IsNullable = True
				colvarFk_Iventario.IsPrimaryKey = False
				colvarFk_Iventario.IsForeignKey = False
				colvarFk_Iventario.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_Iventario)
				
				Dim colvarData As New TableSchema.TableColumn(schemaTable)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = False
				colvarData.IsNullable = True
				colvarData.IsPrimaryKey = False
				colvarData.IsForeignKey = False
				colvarData.IsReadOnly = False
				schemaTable.Columns.Add(colvarData)
				
				Dim colvarTipo As New TableSchema.TableColumn(schemaTable)
				colvarTipo.ColumnName = "Tipo"
				' AnsiString with MaxLength 250 describes a non-Unicode text column limited to 250
				' characters.
				colvarTipo.DataType = DbType.AnsiString
				colvarTipo.MaxLength = 250
				colvarTipo.AutoIncrement = False
				colvarTipo.IsNullable = True
				colvarTipo.IsPrimaryKey = False
				colvarTipo.IsForeignKey = False
				colvarTipo.IsReadOnly = False
				schemaTable.Columns.Add(colvarTipo)
				
				Dim colvarFk_CodAquisicao As New TableSchema.TableColumn(schemaTable)
				colvarFk_CodAquisicao.ColumnName = "Fk_CodAquisicao"
				colvarFk_CodAquisicao.DataType = DbType.Int32
				colvarFk_CodAquisicao.MaxLength = 0
				colvarFk_CodAquisicao.AutoIncrement = False
				colvarFk_CodAquisicao.IsNullable = True
				colvarFk_CodAquisicao.IsPrimaryKey = False
				colvarFk_CodAquisicao.IsForeignKey = False
				colvarFk_CodAquisicao.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_CodAquisicao)
				
				Dim colvarValorBruto As New TableSchema.TableColumn(schemaTable)
				colvarValorBruto.ColumnName = "ValorBruto"
				colvarValorBruto.DataType = DbType.Double
				colvarValorBruto.MaxLength = 0
				colvarValorBruto.AutoIncrement = False
				colvarValorBruto.IsNullable = True
				colvarValorBruto.IsPrimaryKey = False
				colvarValorBruto.IsForeignKey = False
				colvarValorBruto.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorBruto)
				
				Dim colvarVidaUtil As New TableSchema.TableColumn(schemaTable)
				colvarVidaUtil.ColumnName = "VidaUtil"
				colvarVidaUtil.DataType = DbType.Int32
				colvarVidaUtil.MaxLength = 0
				colvarVidaUtil.AutoIncrement = False
				colvarVidaUtil.IsNullable = True
				colvarVidaUtil.IsPrimaryKey = False
				colvarVidaUtil.IsForeignKey = False
				colvarVidaUtil.IsReadOnly = False
				schemaTable.Columns.Add(colvarVidaUtil)
				
				Dim colvarTaxa As New TableSchema.TableColumn(schemaTable)
				colvarTaxa.ColumnName = "Taxa"
				colvarTaxa.DataType = DbType.Double
				colvarTaxa.MaxLength = 0
				colvarTaxa.AutoIncrement = False
				colvarTaxa.IsNullable = True
				colvarTaxa.IsPrimaryKey = False
				colvarTaxa.IsForeignKey = False
				colvarTaxa.IsReadOnly = False
				schemaTable.Columns.Add(colvarTaxa)
				
				Dim colvarValorAmortizacao As New TableSchema.TableColumn(schemaTable)
				colvarValorAmortizacao.ColumnName = "ValorAmortizacao"
				colvarValorAmortizacao.DataType = DbType.Double
				colvarValorAmortizacao.MaxLength = 0
				colvarValorAmortizacao.AutoIncrement = False
				colvarValorAmortizacao.IsNullable = True
				colvarValorAmortizacao.IsPrimaryKey = False
				colvarValorAmortizacao.IsForeignKey = False
				colvarValorAmortizacao.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorAmortizacao)
				
				Dim colvarValorLiquido As New TableSchema.TableColumn(schemaTable)
				colvarValorLiquido.ColumnName = "ValorLiquido"
				colvarValorLiquido.DataType = DbType.Double
				colvarValorLiquido.MaxLength = 0
				colvarValorLiquido.AutoIncrement = False
				colvarValorLiquido.IsNullable = True
				colvarValorLiquido.IsPrimaryKey = False
				colvarValorLiquido.IsForeignKey = False
				colvarValorLiquido.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorLiquido)
				
				' BaseSchema is set here, so from now on the Schema property returns this table
				' without rebuilding it.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_AmortizacaoInventario",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Returns a new Query over this table on each call, so conditions added to one query do
		''' not carry over to another.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("Pk_AmortizacaoInventario")> _
		Public Property Pk_AmortizacaoInventario() As Integer
			Get
				' Read as a non-nullable Integer because the key column is declared not nullable.
				Return GetColumnValue(Of Integer)(Columns.Pk_AmortizacaoInventario)
			End Get
			Set
				SetColumnValue(Columns.Pk_AmortizacaoInventario, Value)
			End Set
		End Property
		
		<XmlAttribute("Fk_Iventario")> _
		Public Property Fk_Iventario() As Integer
			Get
				' A NULL column comes back as 0 through CInt(Nothing), so a stored 0 and a NULL
				' both read as 0; only Fk_IventarioHasValue tells them apart.
				Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Iventario)
				If Not columnValue.HasValue Then
					Return CInt(Nothing)
				Else
					Return CInt(columnValue)
				End If
			End Get
			Set
				' Setting any value, 0 included, makes the column non-NULL; to store NULL, set
				' Fk_IventarioHasValue to False.
				SetColumnValue(Columns.Fk_Iventario, Value)
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps this flag out of the XML, so an item serialized while this column is
		''' NULL and read back gets 0 written through the Fk_Iventario setter and is no longer NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_IventarioHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Iventario) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Integer? = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Iventario)
				' False writes NULL. True writes 0 only when the column is NULL and otherwise
				' keeps the current value, so a column holding 7 still holds 7 after the flag is
				' set to True.
				If Not Value Then
					SetColumnValue(Columns.Fk_Iventario, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.Fk_Iventario, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Data")> _
		Public Property Data() As Date
			Get
				Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
				If Not columnValue.HasValue Then
					' A NULL date reads as the fixed date built here rather than as Nothing, so
					' callers detect a missing date through DataHasValue or by comparing with that
					' date.
					Return New DateTime(1900,1,1)
				Else
					Return CDate(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.Data, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DataHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As DateTime? = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data)
				If Not Value Then
					SetColumnValue(Columns.Data, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					' Turning the flag on for a NULL date stores the same fixed date the getter
					' returns, so reading Data gives the same result before and after.
					SetColumnValue(Columns.Data, New DateTime(1900,1,1))
				End If
			End Set
		End Property
		
		<XmlAttribute("Tipo")> _
		Public Property Tipo() As String
			Get
				' String can represent NULL itself, so Tipo has no HasValue companion.
				Return GetColumnValue(Of String)(Columns.Tipo)
			End Get
			Set
				SetColumnValue(Columns.Tipo, Value)
			End Set
		End Property
		
		<XmlAttribute("Fk_CodAquisicao")> _
		Public Property Fk_CodAquisicao() As Integer
			Get
				Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAquisicao)
				If Not columnValue.HasValue Then
					' Same NULL-to-0 mapping as Fk_Iventario; use Fk_CodAquisicaoHasValue to tell
					' them apart.
					Return CInt(Nothing)
				Else
					Return CInt(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_CodAquisicao, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_CodAquisicaoHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Integer? = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao)
				If Not Value Then
					SetColumnValue(Columns.Fk_CodAquisicao, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.Fk_CodAquisicao, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorBruto")> _
		Public Property ValorBruto() As Double
			Get
				Dim columnValue As Double? = GetColumnValue(Of Double?)(Columns.ValorBruto)
				If Not columnValue.HasValue Then
					' CDbl(Nothing) is 0.0, so a NULL ValorBruto and a stored 0.0 read the same;
					' check ValorBrutoHasValue before relying on the amount.
					Return CDbl(Nothing)
				Else
					Return CDbl(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorBruto, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorBrutoHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorBruto) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Double? = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorBruto)
				If Not Value Then
					SetColumnValue(Columns.ValorBruto, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.ValorBruto, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("VidaUtil")> _
		Public Property VidaUtil() As Integer
			Get
				' A NULL reads as 0, the same value the HasValue setter writes when switched on,
				' so after turning VidaUtilHasValue on the getter still returns 0 while the flag
				' now reads True.
				Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.VidaUtil)
				If Not columnValue.HasValue Then
					Return CInt(Nothing)
				Else
					Return CInt(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.VidaUtil, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property VidaUtilHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.VidaUtil) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Integer? = GetColumnValue(Of System.Nullable(Of Integer))(Columns.VidaUtil)
				If Not Value Then
					SetColumnValue(Columns.VidaUtil, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.VidaUtil, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Taxa")> _
		Public Property Taxa() As Double
			Get
				Dim columnValue As Double? = GetColumnValue(Of Double?)(Columns.Taxa)
				If Not columnValue.HasValue Then
					Return CDbl(Nothing)
				Else
					Return CDbl(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.Taxa, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property TaxaHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.Taxa) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Double? = GetColumnValue(Of System.Nullable(Of Double))(Columns.Taxa)
				If Not Value Then
					SetColumnValue(Columns.Taxa, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.Taxa, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorAmortizacao")> _
		Public Property ValorAmortizacao() As Double
			Get
				Dim columnValue As Double? = GetColumnValue(Of Double?)(Columns.ValorAmortizacao)
				If Not columnValue.HasValue Then
					Return CDbl(Nothing)
				Else
					Return CDbl(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorAmortizacao, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorAmortizacaoHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAmortizacao) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Double? = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAmortizacao)
				If Not Value Then
					SetColumnValue(Columns.ValorAmortizacao, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.ValorAmortizacao, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorLiquido")> _
		Public Property ValorLiquido() As Double
			Get
				Dim columnValue As Double? = GetColumnValue(Of Double?)(Columns.ValorLiquido)
				If Not columnValue.HasValue Then
					Return CDbl(Nothing)
				Else
					Return CDbl(columnValue)
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorLiquido, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorLiquidoHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorLiquido) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				Dim columnValue As Double? = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorLiquido)
				If Not Value Then
					SetColumnValue(Columns.ValorLiquido, Nothing)
				ElseIf Value And Not columnValue.HasValue Then
					SetColumnValue(Columns.ValorLiquido, 0)
				End If
			End Set
		End Property
		
		#End Region
		
		#Region "Typed Columns"
		Public Shared ReadOnly Property Pk_AmortizacaoInventarioColumn() As TableSchema.TableColumn
			Get
				' Index 0 matches the first Columns.Add in GetTableSchema; each index below
				' follows that same order.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_IventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_CodAquisicaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorBrutoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property TaxaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorAmortizacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorLiquidoColumn() As TableSchema.TableColumn
			Get
				' Index 9 is the last of the ten columns added in GetTableSchema.
				Return Schema.Columns(9)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' The Shared strings are the keys used by every GetColumnValue and SetColumnValue call
		''' above; each equals the ColumnName given in GetTableSchema, and the two must be changed
		''' together.
		''' </summary>
		Public Structure Columns
			Public x As Integer
			Public Shared Pk_AmortizacaoInventario As String = "Pk_AmortizacaoInventario"
			Public Shared Fk_Iventario As String = "Fk_Iventario"
			Public Shared Data As String = "Data"
			Public Shared Tipo As String = "Tipo"
			Public Shared Fk_CodAquisicao As String = "Fk_CodAquisicao"
			Public Shared ValorBruto As String = "ValorBruto"
			Public Shared VidaUtil As String = "VidaUtil"
			Public Shared Taxa As String = "Taxa"
			Public Shared ValorAmortizacao As String = "ValorAmortizacao"
			Public Shared ValorLiquido As String = "ValorLiquido"
		End Structure
		#End Region

	End Class
End Namespace
