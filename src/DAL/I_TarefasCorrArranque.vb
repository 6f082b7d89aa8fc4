' Maps rows of the I_TarefasCorrArranque table in the Inventario data service to objects through
' SubSonic's ActiveRecord base. A shared table schema is built once, on the first construction or
' the first Schema access, and is registered with the provider. Every typed property then reads
' and writes through GetColumnValue and SetColumnValue, using the names in the Columns structure.
' The three date columns are nullable in the database but are exposed as plain DateTime, each
' paired with a HasValue property for the null state. Shared Insert and Update build a record from
' scratch and save it under the current identity's name.
Option Explicit On
Option Strict Off

Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_TarefasCorrArranque table.
''' </summary>
<Serializable()> _
Public Class I_TarefasCorrArranque
    Inherits ActiveRecord(Of I_TarefasCorrArranque)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record. The schema is set up first so column lookups work, then the base
    ''' defaults are applied, and MarkNew makes a later Save insert a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' This variant skips SetDefaults. Database defaults are applied only when useDatabaseDefaults
    ''' is True; otherwise the columns start unset.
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
    ''' Loads the row whose primary key equals keyID, once the schema and defaults are in place.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column name and value, for example Columns.Tarefa with a task text. Take the
    ''' name from Columns so it matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry used by every constructor and by Schema. All the work is done by
    ''' GetTableSchema, which does nothing once the schema exists.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily while BaseSchema is still Nothing. This lets CreateQuery and the
    ''' *Column properties work before any instance has been created.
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
        ' The guard limits the schema build and its provider registration to a single run. Without
        ' it, each construction would rebuild the column list and register it again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("I_TarefasCorrArranque", TableType.Table, DataService.GetInstance("Inventario"))
            ' Columns are added in a fixed order that the *Column properties rely on by index,
            ' from 0 for PK_TarefasCorrArranque to 7 for DeletedBy. Inserting or reordering a
            ' column here shifts those indices.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPKTarefasCorrArranque As New TableSchema.TableColumn(schemaTable)
            colvarPKTarefasCorrArranque.ColumnName = "PK_TarefasCorrArranque"
            colvarPKTarefasCorrArranque.DataType = DbType.Int32
            colvarPKTarefasCorrArranque.MaxLength = 0
            ' Identity column: the database supplies the value, so Insert never sets it.
            colvarPKTarefasCorrArranque.AutoIncrement = True
            colvarPKTarefasCorrArranque.IsNullable = False
            colvarPKTarefasCorrArranque.IsPrimaryKey = True
            colvarPKTarefasCorrArranque.IsForeignKey = False
            colvarPKTarefasCorrArranque.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKTarefasCorrArranque)

            Dim colvarTarefa As New TableSchema.TableColumn(schemaTable)
            colvarTarefa.ColumnName = "Tarefa"
            colvarTarefa.DataType = DbType.AnsiString
            ' MaxLength mirrors the column width: 255 for Tarefa, 250 for the user-name columns
            ' below, and 0 where length does not apply.
            colvarTarefa.MaxLength = 255
            colvarTarefa.AutoIncrement = False
            colvarTarefa.IsNullable = True
            colvarTarefa.IsPrimaryKey = False
            colvarTarefa.IsForeignKey = False
            colvarTarefa.IsReadOnly = False
            schemaTable.Columns.Add(colvarTarefa)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            ' BaseSchema is assigned before registration, so from here on Schema returns this
            ' table without rebuilding it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_TarefasCorrArranque", schemaTable)
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Starts a SubSonic Query over this table, building the schema on demand through Schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#Region "Props"
    ''' <summary>
    ''' The setter is what Update uses to point an unloaded record at an existing row.
    ''' </summary>
    <XmlAttribute("PK_TarefasCorrArranque")> _
    Public Property PK_TarefasCorrArranque() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_TarefasCorrArranque)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_TarefasCorrArranque, value)
        End Set
    End Property

    <XmlAttribute("Tarefa")> _
    Public Property Tarefa() As String
        Get
            Return GetColumnValue(Of String)(Columns.Tarefa)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Tarefa, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null column is reported as 1900-01-01 rather than Nothing. A stored 1900-01-01 and
            ' a missing value therefore look the same here; use CreatedOnHasValue to tell them
            ' apart.
            Dim resultColumnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not resultColumnValue Is Nothing Then
                Return resultColumnValue
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Not serialized; exposes the null state that CreatedOn hides. Setting False writes Nothing to
    ''' the column. Setting True keeps any existing date and fills a null one with 1900-01-01.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim cc As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And cc Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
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
            ' Uses the same null-to-1900-01-01 mapping as CreatedOn; ModifiedOnHasValue reports
            ' the real null state.
            Dim resultColumnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not resultColumnValue Is Nothing Then
                Return resultColumnValue
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same rules as CreatedOnHasValue: False stores null, and True fills only a null
    ''' column with 1900-01-01.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim cc As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And cc Is Nothing Then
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

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' A null DeletedOn also reads as 1900-01-01, so check DeletedOnHasValue before
            ' treating the row as deleted.
            Dim resultColumnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not resultColumnValue Is Nothing Then
                Return resultColumnValue
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting False clears DeletedOn to null. Setting True on a null column stores 1900-01-01,
    ''' which DeletedOn then returns.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim cc As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And cc Is Nothing Then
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
#Region "Inserting"
    ''' <summary>
    ''' Builds a new record from every non-key column and saves it, leaving the key to the identity
    ''' column. The date parameters are non-nullable, so this path always stores a date, never null,
    ''' in the three date columns.
    ''' </summary>
    Public Shared Sub Insert(ByVal varTarefa As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New I_TarefasCorrArranque()
        item.Tarefa = varTarefa
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Outside a web request HttpContext.Current is Nothing, so the name comes from the
        ' thread's principal. Both branches pass the identity name to Save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Updating"
    ''' <summary>
    ''' Writes the row identified by varPK_TarefasCorrArranque without loading it first. Every
    ''' column, including CreatedOn and CreatedBy, is set from the arguments.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_TarefasCorrArranque As Integer, ByVal varTarefa As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New I_TarefasCorrArranque()
        item.PK_TarefasCorrArranque = varPK_TarefasCorrArranque
        item.Tarefa = varTarefa
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' The constructor marked the record as new. Clearing IsNew makes Save update the existing
        ' row with this key instead of inserting one.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Index-based lookup into the column list built in GetTableSchema, which is correct only while
    ''' that Add order stays unchanged.
    ''' </summary>
    Public Shared ReadOnly Property PK_TarefasCorrArranqueColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property TarefaColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' Index 7 is the last column added, DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Column names held as shared strings, used by the property accessors and usable with
    ''' LoadByParam. Each one must match a ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_TarefasCorrArranque As String = "PK_TarefasCorrArranque"
        Public Shared Tarefa As String = "Tarefa"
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
