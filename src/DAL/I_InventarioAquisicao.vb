' Maps one database table, reached through the provider registered as "Inventario", onto an
' ActiveRecord class whose instances each hold one row. A shared schema is built once on first use
' and registered with that provider. Every constructor calls SetSQLProps first, so the schema
' exists before defaults are applied or a row is loaded. Typed properties read and write the row
' through GetColumnValue and SetColumnValue, keyed by the names in Columns. They turn a database
' null into 0, False or 1 January 1900, while companion HasValue properties expose and control the
' null state. Shared Insert and Update build a record from plain arguments and save it under the
' current user's name.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_InventarioAquisicao table.
    ''' </summary>
    <Serializable()> _
    Public Class I_InventarioAquisicao
        Inherits ActiveRecord(Of I_InventarioAquisicao)
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an empty record ready to insert. The steps run in a fixed order: schema first,
        ''' then the base-class defaults, then MarkNew, so that a later Save inserts a row rather
        ''' than updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With useDatabaseDefaults True, ForceDefaults is used in place of SetDefaults. With
        ''' False, no defaults are applied at all, so columns stay as the base class leaves them.
        ''' Either way the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Gives the constructors one shared place that applies the base-class defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the existing row whose primary key equals keyID. SetSQLProps must run first
        ''' because the load depends on the table schema and its key column.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row where columnName equals columnValue. columnName is expected to be one of
        ''' the names held in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Can be called any number of times, because GetTableSchema only does work while the
        ''' schema is not yet initialized, so each constructor calls it cheaply.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema on demand when nothing has been built yet, so CreateQuery and the
        ''' column accessor properties work even before any instance exists.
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
        ''' Builds the column list once and registers it with the provider. The order in which
        ''' columns are added fixes their indexes, and the accessor properties at the end of the
        ''' class read them by position: Pk_InventarioAquisicao is 0 and OpcaoCompra is 11. Adding,
        ''' removing or reordering a column here means renumbering those accessors.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' Without this guard, each constructor call would rebuild the schema and add it to the
            ' provider again.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_InventarioAquisicao", TableType.Table, DataService.GetInstance("Inventario"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPk_InventarioAquisicao As New TableSchema.TableColumn(schemaTable)
                colvarPk_InventarioAquisicao.ColumnName = "Pk_InventarioAquisicao"
                colvarPk_InventarioAquisicao.DataType = DbType.Int32
                colvarPk_InventarioAquisicao.MaxLength = 0
                ' Identity key: the database assigns it on insert. It is the only column declared
                ' non-nullable; every other column below allows null.
                colvarPk_InventarioAquisicao.AutoIncrement = True
                colvarPk_InventarioAquisicao.IsNullable = False
                colvarPk_InventarioAquisicao.IsPrimaryKey = True
                colvarPk_InventarioAquisicao.IsForeignKey = False
                colvarPk_InventarioAquisicao.IsReadOnly = False
                schemaTable.Columns.Add(colvarPk_InventarioAquisicao)

                ' Declared as a plain nullable Int32 with IsForeignKey False. The same holds for
                ' Fk_CodAquisicao and Fk_TipoDespesaAquisicao.
                Dim colvarFk_Inventario As New TableSchema.TableColumn(schemaTable)
                colvarFk_Inventario.ColumnName = "Fk_Inventario"
                colvarFk_Inventario.DataType = DbType.Int32
                colvarFk_Inventario.MaxLength = 0
                colvarFk_Inventario.AutoIncrement = False
                colvarFk_Inventario.IsNullable = True
                colvarFk_Inventario.IsPrimaryKey = False
                colvarFk_Inventario.IsForeignKey = False
                colvarFk_Inventario.IsReadOnly = False
                schemaTable.Columns.Add(colvarFk_Inventario)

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

                Dim colvarFk_TipoDespesaAquisicao As New TableSchema.TableColumn(schemaTable)
                colvarFk_TipoDespesaAquisicao.ColumnName = "Fk_TipoDespesaAquisicao"
                colvarFk_TipoDespesaAquisicao.DataType = DbType.Int32
                colvarFk_TipoDespesaAquisicao.MaxLength = 0
                colvarFk_TipoDespesaAquisicao.AutoIncrement = False
                colvarFk_TipoDespesaAquisicao.IsNullable = True
                colvarFk_TipoDespesaAquisicao.IsPrimaryKey = False
                colvarFk_TipoDespesaAquisicao.IsForeignKey = False
                colvarFk_TipoDespesaAquisicao.IsReadOnly = False
                schemaTable.Columns.Add(colvarFk_TipoDespesaAquisicao)

                ' Valor, ValorContrato, ValorRenda and ValorResidual are all mapped as
                ' DbType.Double, and their properties expose them as Double.
                Dim colvarValor As New TableSchema.TableColumn(schemaTable)
                colvarValor.ColumnName = "Valor"
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False
                schemaTable.Columns.Add(colvarValor)

                Dim colvarValorContrato As New TableSchema.TableColumn(schemaTable)
                colvarValorContrato.ColumnName = "ValorContrato"
                colvarValorContrato.DataType = DbType.Double
                colvarValorContrato.MaxLength = 0
                colvarValorContrato.AutoIncrement = False
                colvarValorContrato.IsNullable = True
                colvarValorContrato.IsPrimaryKey = False
                colvarValorContrato.IsForeignKey = False
                colvarValorContrato.IsReadOnly = False
                schemaTable.Columns.Add(colvarValorContrato)

                ' Nullable Int32, read back as 0 when null, like the key-style integer columns
                ' above.
                Dim colvarNumeroRendas As New TableSchema.TableColumn(schemaTable)
                colvarNumeroRendas.ColumnName = "NumeroRendas"
                colvarNumeroRendas.DataType = DbType.Int32
                colvarNumeroRendas.MaxLength = 0
                colvarNumeroRendas.AutoIncrement = False
                colvarNumeroRendas.IsNullable = True
                colvarNumeroRendas.IsPrimaryKey = False
                colvarNumeroRendas.IsForeignKey = False
                colvarNumeroRendas.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumeroRendas)

                ' Both date columns are nullable DateTime. Their properties substitute 1 January
                ' 1900 when the stored value is null.
                Dim colvarDataInicio As New TableSchema.TableColumn(schemaTable)
                colvarDataInicio.ColumnName = "DataInicio"
                colvarDataInicio.DataType = DbType.DateTime
                colvarDataInicio.MaxLength = 0
                colvarDataInicio.AutoIncrement = False
                colvarDataInicio.IsNullable = True
                colvarDataInicio.IsPrimaryKey = False
                colvarDataInicio.IsForeignKey = False
                colvarDataInicio.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataInicio)

                Dim colvarDataTermo As New TableSchema.TableColumn(schemaTable)
                colvarDataTermo.ColumnName = "DataTermo"
                colvarDataTermo.DataType = DbType.DateTime
                colvarDataTermo.MaxLength = 0
                colvarDataTermo.AutoIncrement = False
                colvarDataTermo.IsNullable = True
                colvarDataTermo.IsPrimaryKey = False
                colvarDataTermo.IsForeignKey = False
                colvarDataTermo.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataTermo)

                Dim colvarValorRenda As New TableSchema.TableColumn(schemaTable)
                colvarValorRenda.ColumnName = "ValorRenda"
                colvarValorRenda.DataType = DbType.Double
                colvarValorRenda.MaxLength = 0
                colvarValorRenda.AutoIncrement = False
                colvarValorRenda.IsNullable = True
                colvarValorRenda.IsPrimaryKey = False
                colvarValorRenda.IsForeignKey = False
                colvarValorRenda.IsReadOnly = False
                schemaTable.Columns.Add(colvarValorRenda)

                Dim colvarValorResidual As New TableSchema.TableColumn(schemaTable)
                colvarValorResidual.ColumnName = "ValorResidual"
                colvarValorResidual.DataType = DbType.Double
                colvarValorResidual.MaxLength = 0
                colvarValorResidual.AutoIncrement = False
                colvarValorResidual.IsNullable = True
                colvarValorResidual.IsPrimaryKey = False
                colvarValorResidual.IsForeignKey = False
                colvarValorResidual.IsReadOnly = False
                schemaTable.Columns.Add(colvarValorResidual)

                ' Nullable Boolean, so three states can be stored: True, False and null.
                ' OpcaoCompra reads null back as False.
                Dim colvarOpcaoCompra As New TableSchema.TableColumn(schemaTable)
                colvarOpcaoCompra.ColumnName = "OpcaoCompra"
                colvarOpcaoCompra.DataType = DbType.Boolean
                colvarOpcaoCompra.MaxLength = 0
                colvarOpcaoCompra.AutoIncrement = False
                colvarOpcaoCompra.IsNullable = True
                colvarOpcaoCompra.IsPrimaryKey = False
                colvarOpcaoCompra.IsForeignKey = False
                colvarOpcaoCompra.IsReadOnly = False
                schemaTable.Columns.Add(colvarOpcaoCompra)

                ' Assigned before registration, so Schema returns this table from now on and
                ' SetSQLProps stops rebuilding it.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_InventarioAquisicao", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Returns a new Query bound to this table. Going through Schema ensures the schema is
        ''' built first.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        ''' <summary>
        ''' Read as a plain Integer with no null handling, unlike the other columns, because it is
        ''' the non-nullable identity key.
        ''' </summary>
        <XmlAttribute("Pk_InventarioAquisicao")> _
        Public Property Pk_InventarioAquisicao() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_InventarioAquisicao)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_InventarioAquisicao, value)
            End Set
        End Property

        ''' <summary>
        ''' The getter maps a null column to 0, so a 0 here may mean either a stored 0 or no value;
        ''' Fk_InventarioHasValue tells them apart. The setter always stores a non-null value.
        ''' </summary>
        <XmlAttribute("Fk_Inventario")> _
        Public Property Fk_Inventario() As Integer
            Get
                Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Inventario)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Inventario, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this helper out of serialized output. Setting False stores null. Setting
        ''' True stores 0 only when the column is null and leaves an existing value alone. Example:
        ''' with 7 stored, setting True keeps 7; setting False and then True gives 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_InventarioHasValue() As Boolean
            Get
                ' True whenever the stored value is not null, including a stored 0.
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Inventario) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Inventario)
                If Not value Then
                    SetColumnValue(Columns.Fk_Inventario, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.Fk_Inventario, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null-to-0 mapping as Fk_Inventario; use Fk_CodAquisicaoHasValue to tell a stored 0
        ''' from null.
        ''' </summary>
        <XmlAttribute("Fk_CodAquisicao")> _
        Public Property Fk_CodAquisicao() As Integer
            Get
                Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAquisicao)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_CodAquisicao, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as Fk_InventarioHasValue: False writes null, and True writes 0 only over a
        ''' null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_CodAquisicaoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAquisicao) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAquisicao)
                If Not value Then
                    SetColumnValue(Columns.Fk_CodAquisicao, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.Fk_CodAquisicao, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0. The setter cannot write null; only Fk_TipoDespesaAquisicaoHasValue =
        ''' False can.
        ''' </summary>
        <XmlAttribute("Fk_TipoDespesaAquisicao")> _
        Public Property Fk_TipoDespesaAquisicao() As Integer
            Get
                Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_TipoDespesaAquisicao)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_TipoDespesaAquisicao, value)
            End Set
        End Property

        ''' <summary>
        ''' False clears the column to null. True fills a null with 0 and leaves any other value
        ''' unchanged.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_TipoDespesaAquisicaoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_TipoDespesaAquisicao) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_TipoDespesaAquisicao)
                If Not value Then
                    SetColumnValue(Columns.Fk_TipoDespesaAquisicao, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.Fk_TipoDespesaAquisicao, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0.0. The setter cannot write null; only ValorHasValue = False can.
        ''' </summary>
        <XmlAttribute("Valor")> _
        Public Property Valor() As Double
            Get
                Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True over a null stores 0.0. Setting True over an existing amount keeps that
        ''' amount.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.Valor) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
                If Not value Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0.0. Pair this with ValorContratoHasValue to know whether an amount was
        ''' actually stored.
        ''' </summary>
        <XmlAttribute("ValorContrato")> _
        Public Property ValorContrato() As Double
            Get
                Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorContrato)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorContrato, value)
            End Set
        End Property

        ''' <summary>
        ''' False writes null. True writes 0.0 only when nothing is stored yet.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorContratoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorContrato) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorContrato)
                If Not value Then
                    SetColumnValue(Columns.ValorContrato, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.ValorContrato, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0, so a count of zero and a missing count look the same without
        ''' NumeroRendasHasValue.
        ''' </summary>
        <XmlAttribute("NumeroRendas")> _
        Public Property NumeroRendas() As Integer
            Get
                Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroRendas)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroRendas, value)
            End Set
        End Property

        ''' <summary>
        ''' False writes null. True writes 0 only over a null, keeping any stored count.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroRendasHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroRendas) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroRendas)
                If Not value Then
                    SetColumnValue(Columns.NumeroRendas, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.NumeroRendas, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null date reads as 1 January 1900, not DateTime.MinValue. Code testing for "no date"
        ''' must compare against that date or use DataInicioHasValue.
        ''' </summary>
        <XmlAttribute("DataInicio")> _
        Public Property DataInicio() As DateTime
            Get
                Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                If value Is Nothing Then
                    Return New Date(1900, 1, 1)
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataInicio, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DataInicioHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                If Not value Then
                    SetColumnValue(Columns.DataInicio, Nothing)
                ElseIf value And obj Is Nothing Then
                    ' Turning the flag on for a null date writes the same 1 January 1900 that the
                    ' getter already returns for null, so reads before and after match.
                    SetColumnValue(Columns.DataInicio, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null handling as DataInicio: null reads as 1 January 1900.
        ''' </summary>
        <XmlAttribute("DataTermo")> _
        Public Property DataTermo() As DateTime
            Get
                Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataTermo)
                If value Is Nothing Then
                    Return New Date(1900, 1, 1)
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataTermo, value)
            End Set
        End Property

        ''' <summary>
        ''' False writes null. True writes 1 January 1900 only when the column is null, matching the
        ''' getter's substitute.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataTermoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataTermo) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataTermo)
                If Not value Then
                    SetColumnValue(Columns.DataTermo, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.DataTermo, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0.0; ValorRendaHasValue distinguishes it from a stored zero.
        ''' </summary>
        <XmlAttribute("ValorRenda")> _
        Public Property ValorRenda() As Double
            Get
                Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorRenda)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorRenda, value)
            End Set
        End Property

        ''' <summary>
        ''' False writes null. True writes 0.0 only over a null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorRendaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorRenda) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorRenda)
                If Not value Then
                    SetColumnValue(Columns.ValorRenda, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.ValorRenda, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0.0; ValorResidualHasValue distinguishes it from a stored zero.
        ''' </summary>
        <XmlAttribute("ValorResidual")> _
        Public Property ValorResidual() As Double
            Get
                Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorResidual)
                If value Is Nothing Then
                    Return 0
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorResidual, value)
            End Set
        End Property

        ''' <summary>
        ''' False writes null. True writes 0.0 only over a null, keeping any stored amount.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorResidualHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorResidual) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorResidual)
                If Not value Then
                    SetColumnValue(Columns.ValorResidual, Nothing)
                ElseIf value And obj Is Nothing Then
                    SetColumnValue(Columns.ValorResidual, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as False, which looks the same as a stored False unless OpcaoCompraHasValue
        ''' is checked.
        ''' </summary>
        <XmlAttribute("OpcaoCompra")> _
        Public Property OpcaoCompra() As Boolean
            Get
                Dim value As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.OpcaoCompra)
                If value Is Nothing Then
                    Return False
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.OpcaoCompra, value)
            End Set
        End Property

        ''' <summary>
        ''' Controls the third, null state of the Boolean column, which the typed setter cannot
        ''' reach.
        ''' </summary>
        <XmlIgnore()> _
        Public Property OpcaoCompraHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.OpcaoCompra) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim obj As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.OpcaoCompra)
                If Not value Then
                    SetColumnValue(Columns.OpcaoCompra, Nothing)
                ElseIf value And obj Is Nothing Then
                    ' Turning the flag on over a null stores False, which matches what the getter
                    ' already reported.
                    SetColumnValue(Columns.OpcaoCompra, False)
                End If
            End Set
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column-name keys passed to GetColumnValue and SetColumnValue. Each string must equal the
        ''' ColumnName given to that column in GetTableSchema, or reads and writes will not reach
        ''' it.
        ''' </summary>
        Public Structure Columns
            Public Placeholder As Integer
            Public Shared Pk_InventarioAquisicao As String = "Pk_InventarioAquisicao"
            Public Shared Fk_Inventario As String = "Fk_Inventario"
            Public Shared Fk_CodAquisicao As String = "Fk_CodAquisicao"
            Public Shared Fk_TipoDespesaAquisicao As String = "Fk_TipoDespesaAquisicao"
            Public Shared Valor As String = "Valor"
            Public Shared ValorContrato As String = "ValorContrato"
            Public Shared NumeroRendas As String = "NumeroRendas"
            Public Shared DataInicio As String = "DataInicio"
            Public Shared DataTermo As String = "DataTermo"
            Public Shared ValorRenda As String = "ValorRenda"
            Public Shared ValorResidual As String = "ValorResidual"
            Public Shared OpcaoCompra As String = "OpcaoCompra"
        End Structure

#End Region

#Region "Shared Methods"
        ''' <summary>
        ''' Creates and saves a new row in one call. Every column is written as non-null, because
        ''' the typed setters cannot store null, so a caller that needs nulls must build an instance
        ''' and use the HasValue properties instead. No key is passed; the database assigns it.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_Inventario As Integer, ByVal varFk_CodAquisicao As Integer, ByVal varFk_TipoDespesaAquisicao As Integer, ByVal varValor As Double, ByVal varValorContrato As Double, ByVal varNumeroRendas As Integer, ByVal varDataInicio As DateTime, ByVal varDataTermo As DateTime, ByVal varValorRenda As Double, ByVal varValorResidual As Double, ByVal varOpcaoCompra As Boolean)
            ' The parameterless constructor marks the record new, so the Save below inserts a row.
            Dim item As New I_InventarioAquisicao()

            item.Fk_Inventario = varFk_Inventario

            item.Fk_CodAquisicao = varFk_CodAquisicao

            item.Fk_TipoDespesaAquisicao = varFk_TipoDespesaAquisicao

            item.Valor = varValor

            item.ValorContrato = varValorContrato

            item.NumeroRendas = varNumeroRendas

            item.DataInicio = varDataInicio

            item.DataTermo = varDataTermo

            item.ValorRenda = varValorRenda

            item.ValorResidual = varValorResidual

            item.OpcaoCompra = varOpcaoCompra

            ' Inside a web request, the name comes from the HTTP user. Outside one, it comes from
            ' the current thread's principal. Either name is passed to Save as the user making the
            ' change.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Writes a full row over the one with the given key, without loading it first. Every
        ''' column is overwritten, so passing 0 or 1 January 1900 stores those values rather than
        ''' keeping the old ones.
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_InventarioAquisicao As Integer, ByVal varFk_Inventario As Integer, ByVal varFk_CodAquisicao As Integer, ByVal varFk_TipoDespesaAquisicao As Integer, ByVal varValor As Double, ByVal varValorContrato As Double, ByVal varNumeroRendas As Integer, ByVal varDataInicio As DateTime, ByVal varDataTermo As DateTime, ByVal varValorRenda As Double, ByVal varValorResidual As Double, ByVal varOpcaoCompra As Boolean)
            Dim item As New I_InventarioAquisicao()

            ' The key selects which existing row the update targets.
            item.Pk_InventarioAquisicao = varPk_InventarioAquisicao
            item.Fk_Inventario = varFk_Inventario

            item.Fk_CodAquisicao = varFk_CodAquisicao

            item.Fk_TipoDespesaAquisicao = varFk_TipoDespesaAquisicao

            item.Valor = varValor

            item.ValorContrato = varValorContrato

            item.NumeroRendas = varNumeroRendas

            item.DataInicio = varDataInicio

            item.DataTermo = varDataTermo

            item.ValorRenda = varValorRenda

            item.ValorResidual = varValorResidual

            item.OpcaoCompra = varOpcaoCompra

            ' Clearing IsNew after the fields are set makes the Save below update the row keyed by
            ' varPk_InventarioAquisicao instead of inserting a new one.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Schema Accessor"
        ''' <summary>
        ''' Returns the column by position, which must match the order columns are added in
        ''' GetTableSchema; index 0 is the identity key.
        ''' </summary>
        Public Shared ReadOnly Property Pk_InventarioAquisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_CodAquisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_TipoDespesaAquisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ValorContratoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroRendasColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DataTermoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ValorRendaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ValorResidualColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property OpcaoCompraColumn() As TableSchema.TableColumn
            Get
                ' Index 11 is the last column added, so the schema holds twelve columns in total.
                Return Schema.Columns(11)
            End Get
        End Property

#End Region
    End Class
End Namespace
