' Maps the dbo table I_InventarioAbate of the Inventario data provider onto a SubSonic
' ActiveRecord class and a matching ActiveList collection. The table schema is built once, column
' by column, and stored in BaseSchema; constructors, CreateQuery and the typed column accessors
' all reach it through SetSQLProps or the Schema property. Each typed property reads and writes
' one column through the names held in the Columns structure. Nullable numeric and date columns
' read a null as a fixed placeholder value, and a HasValue companion tells the two apart. The
' shared Insert and Update methods fill a fresh instance from their arguments and save it under
' the current user's name, while the collection's Filter trims rows that are already loaded, in
' memory.
Option Strict On
Option Explicit On
Imports SubSonic
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_InventarioAbate class.
''' </summary>
<Serializable()> _
Public Class I_InventarioAbateCollection
    Inherits ActiveList(Of I_InventarioAbate, I_InventarioAbateCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes in memory every loaded item that fails any Equals condition in the collection's
    ''' wheres list, then returns this same collection, not a copy; conditions using any other
    ''' comparison never remove an item.
    ''' </summary>
    Public Function Filter() As I_InventarioAbateCollection
        ' Walks from the last index down to 0 so that removing the current item does not shift the
        ' positions still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_InventarioAbate = Me(i)
            For Each w As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                ' Each condition names a property of the record by its column name, and the
                ' property is read through reflection.
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values, so the types must match too: an
                            ' Integer 5 against a Long 5 counts as unequal and removes the item.
                            ' Example: items with Fk_Inventario 5, 7 and 5 and a condition
                            ' Fk_Inventario equals Integer 5 visit index 2 (kept), index 1
                            ' (removed) and index 0 (kept), leaving two items.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining conditions are not checked.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the I_InventarioAbate table.
''' </summary>
<Serializable()> _
Public Class I_InventarioAbate
    Inherits ActiveRecord(Of I_InventarioAbate)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record: the schema is prepared, SetDefaults runs through InitSetDefaults,
    ''' and MarkNew flags the record so that a later Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults is used in place of SetDefaults; when it is
    ''' False no defaults are applied at all.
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
    ''' Loads an existing row by its primary key value; MarkNew is not called, so the record's state
    ''' is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching one column value, with the column given by name, for example
    ''' Columns.Fk_Inventario.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Can be called repeatedly because GetTableSchema does nothing once the schema is initialized;
    ''' every constructor calls it first.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region


#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on first access, so CreateQuery and the typed column accessors work before
    ''' any instance has been created.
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
    ''' Builds the table description once. The order in which columns are added fixes the indexes
    ''' used by the typed column accessors: 0 for Pk_InventarioAbate through 10 for Fk_MotivoAbate.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_InventarioAbate", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPk_InventarioAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPk_InventarioAbate.ColumnName = "Pk_InventarioAbate"
            colvarPk_InventarioAbate.DataType = DbType.Int32
            colvarPk_InventarioAbate.MaxLength = 0
            ' Auto-increment key assigned by the database on insert, which is why Insert never
            ' sets it.
            colvarPk_InventarioAbate.AutoIncrement = True
            colvarPk_InventarioAbate.IsNullable = False
            colvarPk_InventarioAbate.IsPrimaryKey = True
            colvarPk_InventarioAbate.IsForeignKey = False
            colvarPk_InventarioAbate.IsReadOnly = False
            schema.Columns.Add(colvarPk_InventarioAbate)

            ' This and every later column is nullable, and none is flagged as a foreign key, even
            ' those whose names start with Fk_.
            Dim colvarFk_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_Inventario.ColumnName = "Fk_Inventario"
            colvarFk_Inventario.DataType = DbType.Int32
            colvarFk_Inventario.MaxLength = 0
            colvarFk_Inventario.AutoIncrement = False
            colvarFk_Inventario.IsNullable = True
            colvarFk_Inventario.IsPrimaryKey = False
            colvarFk_Inventario.IsForeignKey = False
            colvarFk_Inventario.IsReadOnly = False
            schema.Columns.Add(colvarFk_Inventario)

            Dim colvarFk_CodAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_CodAbate.ColumnName = "Fk_CodAbate"
            colvarFk_CodAbate.DataType = DbType.Int32
            colvarFk_CodAbate.MaxLength = 0
            colvarFk_CodAbate.AutoIncrement = False
            colvarFk_CodAbate.IsNullable = True
            colvarFk_CodAbate.IsPrimaryKey = False
            colvarFk_CodAbate.IsForeignKey = False
            colvarFk_CodAbate.IsReadOnly = False
            schema.Columns.Add(colvarFk_CodAbate)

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

            Dim colvarReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarReceita.ColumnName = "Receita"
            colvarReceita.DataType = DbType.Double
            colvarReceita.MaxLength = 0
            colvarReceita.AutoIncrement = False
            colvarReceita.IsNullable = True
            colvarReceita.IsPrimaryKey = False
            colvarReceita.IsForeignKey = False
            colvarReceita.IsReadOnly = False
            schema.Columns.Add(colvarReceita)

            Dim colvarClassificacaoReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarClassificacaoReceita.ColumnName = "ClassificacaoReceita"
            ' AnsiString of up to 250 characters, whereas CreatedBy and ModifiedBy are Unicode
            ' String columns of the same length.
            colvarClassificacaoReceita.DataType = DbType.AnsiString
            colvarClassificacaoReceita.MaxLength = 250
            colvarClassificacaoReceita.AutoIncrement = False
            colvarClassificacaoReceita.IsNullable = True
            colvarClassificacaoReceita.IsPrimaryKey = False
            colvarClassificacaoReceita.IsForeignKey = False
            colvarClassificacaoReceita.IsReadOnly = False
            schema.Columns.Add(colvarClassificacaoReceita)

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

            Dim colvarFk_MotivoAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_MotivoAbate.ColumnName = "Fk_MotivoAbate"
            colvarFk_MotivoAbate.DataType = DbType.Int32
            colvarFk_MotivoAbate.MaxLength = 0
            colvarFk_MotivoAbate.AutoIncrement = False
            colvarFk_MotivoAbate.IsNullable = True
            colvarFk_MotivoAbate.IsPrimaryKey = False
            colvarFk_MotivoAbate.IsForeignKey = False
            colvarFk_MotivoAbate.IsReadOnly = False
            schema.Columns.Add(colvarFk_MotivoAbate)

            ' Kept in BaseSchema for this class and also registered with the Inventario provider
            ' under the table name, so that queries built from the provider can find it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_InventarioAbate", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a new Query over this table; going through Schema makes sure the schema is built
    ''' first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    ''' <summary>
    ''' Written as an XML attribute when serialized. The key is read as a plain Integer with no null
    ''' check because its column is not nullable.
    ''' </summary>
    <XmlAttribute("Pk_InventarioAbate")> _
    Public Property Pk_InventarioAbate() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.Pk_InventarioAbate)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_InventarioAbate, value)
        End Set
    End Property

    <XmlAttribute("Fk_Inventario")> _
    Public Property Fk_Inventario() As Integer
        Get
            ' A null column reads as 0, which cannot be told apart from a stored 0 except through
            ' Fk_InventarioHasValue.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Inventario)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Inventario, value)
        End Set
    End Property
    ''' <summary>
    ''' Companion flag for the nullable column, skipped by XML serialization. Setting False writes a
    ''' database null; setting True writes 0 only when the column is currently null, so an existing
    ''' value is kept.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [Fk_InventarioHasValue]() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.Fk_Inventario).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Inventario)
            If Not value Then
                SetColumnValue(Columns.Fk_Inventario, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Fk_Inventario, 0)
            End If
        End Set
    End Property
	

    <XmlAttribute("Fk_CodAbate")> _
    Public Property Fk_CodAbate() As Integer
        Get
            ' Null reads as 0, the same as for Fk_Inventario.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAbate)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_CodAbate, value)
        End Set
    End Property
    ''' <summary>
    ''' Same rules as Fk_InventarioHasValue: False stores null, True stores 0 only over a null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [Fk_CodAbateHasValue]() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.Fk_CodAbate).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAbate)
            If Not value Then
                SetColumnValue(Columns.Fk_CodAbate, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Fk_CodAbate, 0)
            End If
        End Set
    End Property
	

    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
            If Not result.HasValue Then
                ' A null date reads as this fixed placeholder date; DataHasValue separates the
                ' placeholder from a stored date that happens to be the same day.
                Return New DateTime(1900, 1, 1)
            End If
            Return result.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.Data, value)
        End Set
    End Property
    ''' <summary>
    ''' Lets callers detect a missing date, since the Data getter never returns null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [DataHasValue]() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.Data).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
            If Not value Then
                SetColumnValue(Columns.Data, Nothing)
            ElseIf value And Not val.HasValue Then
                ' Setting True on a null column stores the same placeholder date that the getter
                ' returns, so the value read back does not change.
                SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
	

    <XmlAttribute("Receita")> _
    Public Property Receita() As Double
        Get
            ' Null reads as 0.0, indistinguishable from a stored zero without ReceitaHasValue.
            Dim result As Double? = GetColumnValue(Of Double?)(Columns.Receita)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Receita, value)
        End Set
    End Property
    ''' <summary>
    ''' False stores null; True stores 0 only when the column is currently null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [ReceitaHasValue]() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.Receita).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As Double? = GetColumnValue(Of Double?)(Columns.Receita)
            If Not value Then
                SetColumnValue(Columns.Receita, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Receita, 0)
            End If
        End Set
    End Property
	

    <XmlAttribute("ClassificacaoReceita")> _
    Public Property ClassificacaoReceita() As String
        Get
            ' String columns are returned without a null substitute and have no HasValue
            ' companion.
            Return GetColumnValue(Of String)(Columns.ClassificacaoReceita)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ClassificacaoReceita, value)
        End Set
    End Property
	

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Read like Data: a null becomes the placeholder date.
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not result.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return result.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Same rules as DataHasValue, with the placeholder date written only over a null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
	

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Null becomes the placeholder date, as for CreatedOn.
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not result.HasValue Then
                Return New DateTime(1900, 1, 1)
            End If
            Return result.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' False stores null; True writes the placeholder date only if the column is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
	

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Plain string column with no placeholder and no HasValue companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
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
	

    <XmlAttribute("Fk_MotivoAbate")> _
    Public Property Fk_MotivoAbate() As Integer
        Get
            ' Null reads as 0, as for the other Fk_ columns.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_MotivoAbate)
            If Not result.HasValue Then
                Return 0
            End If
            Return result.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_MotivoAbate, value)
        End Set
    End Property
    ''' <summary>
    ''' False stores null; True writes 0 only if the column is currently null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [Fk_MotivoAbateHasValue]() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.Fk_MotivoAbate).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_MotivoAbate)
            If Not value Then
                SetColumnValue(Columns.Fk_MotivoAbate, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Fk_MotivoAbate, 0)
            End If
        End Set
    End Property
	
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Column names as strings for GetColumnValue, SetColumnValue, LoadByParam and queries; each
    ''' must equal the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and this field
        ''' provides it; the column names themselves are Shared.
        ''' </summary>
        Public Reserved As Integer
        Public Shared Pk_InventarioAbate As String = "Pk_InventarioAbate"
        Public Shared Fk_Inventario As String = "Fk_Inventario"
        Public Shared Fk_CodAbate As String = "Fk_CodAbate"
        Public Shared Data As String = "Data"
        Public Shared Receita As String = "Receita"
        Public Shared ClassificacaoReceita As String = "ClassificacaoReceita"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Fk_MotivoAbate As String = "Fk_MotivoAbate"
    End Structure
#End Region

	''' <summary>
	''' Inserts a record, can be used with the Object Query Builder
	''' </summary>
    Public Shared Sub Insert(ByVal varFk_Inventario As Integer, ByVal varFk_CodAbate As Integer, ByVal varData As DateTime, ByVal varReceita As Double, ByVal varClassificacaoReceita As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String, ByVal varFk_MotivoAbate As Integer)
        ' Every argument is assigned through the typed setters, so this method never saves a null
        ' into a nullable column; the key is left for the database to generate.
        Dim item As New I_InventarioAbate()

        item.Fk_Inventario = varFk_Inventario

        item.Fk_CodAbate = varFk_CodAbate

        item.Data = varData

        item.Receita = varReceita

        item.ClassificacaoReceita = varClassificacaoReceita

        item.CreatedOn = varCreatedOn

        item.ModifiedOn = varModifiedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedBy = varModifiedBy

        item.Fk_MotivoAbate = varFk_MotivoAbate

        ' Saves under the user name of the current web request when an HttpContext exists, and
        ' otherwise under the name of the thread's current principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

	''' <summary>
	''' Updates a record, can be used with the Object Query Builder
	''' </summary>
    Public Shared Sub Update(ByVal varPk_InventarioAbate As Integer, ByVal varFk_Inventario As Integer, ByVal varFk_CodAbate As Integer, ByVal varData As DateTime, ByVal varReceita As Double, ByVal varClassificacaoReceita As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String, ByVal varFk_MotivoAbate As Integer)
        ' Builds a detached instance instead of loading the row, so every column, CreatedOn and
        ' CreatedBy included, is overwritten with the arguments.
        Dim item As New I_InventarioAbate()

        item.Pk_InventarioAbate = varPk_InventarioAbate

        item.Fk_Inventario = varFk_Inventario

        item.Fk_CodAbate = varFk_CodAbate

        item.Data = varData

        item.Receita = varReceita

        item.ClassificacaoReceita = varClassificacaoReceita

        item.CreatedOn = varCreatedOn

        item.ModifiedOn = varModifiedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedBy = varModifiedBy

        item.Fk_MotivoAbate = varFk_MotivoAbate

        ' Clearing IsNew makes Save update the row whose key is varPk_InventarioAbate instead of
        ' inserting a new one.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    ''' <summary>
    ''' Index 0 matches the first column added in GetTableSchema; reordering the columns there would
    ''' change what each of these accessors returns.
    ''' </summary>
    Public Shared ReadOnly Property Pk_InventarioAbateColumn() As TableSchema.TableColumn
        Get
            ' Reading Schema here also builds the schema on first use.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
        Get
            ' Index 1 is Fk_Inventario, the second column added.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_CodAbateColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ReceitaColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is Receita, the fifth column added.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ClassificacaoReceitaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_MotivoAbateColumn() As TableSchema.TableColumn
        Get
            ' Index 10, the eleventh and last column added.
            Return Schema.Columns(10)
        End Get
    End Property

#End Region

End Class
End Namespace
