' Pairs an in-memory filtered list with a SubSonic ActiveRecord for an Inventario table that holds
' an auto-numbered key, a nullable integer Actividade and four audit columns. The record builds
' its shared schema on first construction or first Schema access and exposes each column through
' typed properties keyed by the Columns names. Its shared Insert and Update helpers save under the
' current user. The collection's Filter prunes loaded records against the list's Equals conditions
' by reading properties through reflection, so those conditions must name properties of
' I_Actividade.
Imports SubSonic
Imports System.Xml.Serialization
Imports System.Web
Imports System.Threading

Namespace DAL
'''<summary>
''' Strongly-typed collection for the I_Actividade table.
''' </summary>
<Serializable()> _
Public Class I_ActividadeCollection
  Inherits ActiveList(Of I_Actividade, I_ActividadeCollection)

  ''' <summary>
  ''' Works only on the records already in the list and issues no query. It returns the same
  ''' instance after removing items, so any caller holding the list sees the change.
  ''' </summary>
  Public Function Filter() As I_ActividadeCollection
    ' Walking from the last index down means a removal shifts only items already checked. Example:
    ' with 3 items, removing index 2 leaves indexes 0 and 1 in place.
    For index As Integer = Me.Count - 1 To 0 Step -1
      Dim item As I_Actividade = Me(index)
      ' Every condition must hold for an item to stay; the first failing condition removes it.
      For Each column As Where In wheres
        Dim removeItem As Boolean = False
        ' ColumnName is used as a property name, so it has to match a property of I_Actividade
        ' such as Actividade.
        Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
        If propInfo.CanRead Then
          Dim objectValue As Object = propInfo.GetValue(item, Nothing)
          Select Case column.Comparison
            ' Only Equals is evaluated, through Object.Equals on boxed values. A property of 4
            ' against a parameter of 4 keeps the item and 5 removes it, but an Integer 4 against a
            ' Long 4 also counts as different. Conditions with any other comparison kind leave the
            ' item in place.
            Case Comparison.Equals
              If Not Object.Equals(objectValue, column.ParameterValue) Then
                removeItem = True
              End If
              Exit Select
          End Select
        End If
        If removeItem Then
          Me.Remove(item)
          ' Leaving the condition loop after a removal prevents a second Remove of the same item
          ' when several conditions fail.
          Exit For
        End If
      Next
    Next
    Return Me
  End Function

End Class

#Region " I_Actividade Class "

'''<summary>
''' This is an ActiveRecord class which wraps the I_Actividade table.
''' </summary>
<Serializable()> _
Public Class I_Actividade
  Inherits ActiveRecord(Of I_Actividade)

#Region " Initialize & Schema "

  ''' <summary>
  ''' Builds the schema, applies the code defaults and marks the record new so that Save will insert
  ''' it.
  ''' </summary>
  Public Sub New()
    SetSQLProps()
    InitSetDefaults()
    MarkNew()
  End Sub

  ''' <summary>
  ''' Skips the code defaults. True calls ForceDefaults before the record is marked new; False
  ''' leaves the columns unset.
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
  ''' Loads the row whose key equals keyID after the defaults are set, without calling MarkNew.
  ''' </summary>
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

  Protected Shared Sub SetSQLProps()
    GetTableSchema()
  End Sub

  ''' <summary>
  ''' Rebuilds lazily while BaseSchema is still empty, which lets shared members such as CreateQuery
  ''' run before any instance exists.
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
  ''' Skipped once the base reports the schema as initialized. Columns are added in the order key,
  ''' Actividade, CreatedOn, ModifiedOn, CreatedBy, ModifiedBy, and the typed column accessors rely
  ''' on that order by index.
  ''' </summary>
  Private Shared Sub GetTableSchema()
    If Not IsSchemaInitialized Then
      'Schema declaration
      Dim schemaTable As New TableSchema.Table("I_Actividade", TableType.Table, DataService.GetInstance("Inventario"))
      schemaTable.Columns = New TableSchema.TableColumnCollection()
      schemaTable.SchemaName = "dbo"
      'columns

      Dim colvarPk_Actividades As New TableSchema.TableColumn(schemaTable)
      colvarPk_Actividades.ColumnName = "Pk_Actividades"
      colvarPk_Actividades.DataType = DbType.Int32
      colvarPk_Actividades.MaxLength = 0
      colvarPk_Actividades.AutoIncrement = True
      colvarPk_Actividades.IsNullable = False
      colvarPk_Actividades.IsPrimaryKey = True
      colvarPk_Actividades.IsForeignKey = False
      colvarPk_Actividades.IsReadOnly = False
      schemaTable.Columns.Add(colvarPk_Actividades)

      Dim colvarActividade As New TableSchema.TableColumn(schemaTable)
      ' Actividade is a nullable Int32, which is why its property has a HasValue companion.
      colvarActividade.ColumnName = "Actividade"
      colvarActividade.DataType = DbType.Int32
      colvarActividade.MaxLength = 0
      colvarActividade.AutoIncrement = False
      colvarActividade.IsNullable = True
      colvarActividade.IsPrimaryKey = False
      colvarActividade.IsForeignKey = False
      colvarActividade.IsReadOnly = False
      schemaTable.Columns.Add(colvarActividade)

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

      Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
      colvarCreatedBy.ColumnName = "CreatedBy"
      ' Here the audit user columns are Unicode String with up to 250 characters, unlike the date
      ' columns beside them.
      colvarCreatedBy.DataType = DbType.String
      colvarCreatedBy.MaxLength = 250
      colvarCreatedBy.AutoIncrement = False
      colvarCreatedBy.IsNullable = True
      colvarCreatedBy.IsPrimaryKey = False
      colvarCreatedBy.IsForeignKey = False
      colvarCreatedBy.IsReadOnly = False
      schemaTable.Columns.Add(colvarCreatedBy)

      Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
      colvarModifiedBy.ColumnName = "ModifiedBy"
      colvarModifiedBy.DataType = DbType.String
      colvarModifiedBy.MaxLength = 250
      colvarModifiedBy.AutoIncrement = False
      colvarModifiedBy.IsNullable = True
      colvarModifiedBy.IsPrimaryKey = False
      colvarModifiedBy.IsForeignKey = False
      colvarModifiedBy.IsReadOnly = False
      schemaTable.Columns.Add(colvarModifiedBy)

      ' Publishing BaseSchema first and then registering with the Inventario provider makes the
      ' table available both to Schema and to provider queries by name.
      BaseSchema = schemaTable
      'add this schema to the provider
      'so we can query it later
      DataService.Providers("Inventario").AddSchema("I_Actividade", schemaTable)
    End If
  End Sub
  
  Public Shared Function CreateQuery() As Query
    Return New Query(Schema)
  End Function
  
#End Region

#Region " Props "

  <XmlAttribute("Pk_Actividades")> _
  Public Property Pk_Actividades() As Integer
    Get
      Return GetColumnValue(Of Integer)(Columns.Pk_Actividades)
    End Get
    Set(ByVal value As Integer)
      SetColumnValue(Columns.Pk_Actividades, value)
    End Set
  End Property
  
  <XmlAttribute("Actividade")> _
  Public Property Actividade() As Integer
    Get
      ' A null Actividade reads as 0, which looks the same as a stored zero except through
      ' ActividadeHasValue.
      Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.Actividade)
      If ret.HasValue Then
        Return ret
      Else
        Return 0
      End If
    End Get
    Set(ByVal value As Integer)
      SetColumnValue(Columns.Actividade, value)
    End Set
  End Property

  ''' <summary>
  ''' False stores a null. True stores 0 only if the column is null, so an existing value such as 12
  ''' survives.
  ''' </summary>
  <XmlIgnore()> _
  Public Property ActividadeHasValue() As Boolean
    Get
      If GetColumnValue(Of Nullable(Of Integer))(Columns.Actividade).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Actividade)

      If Not value Then
        SetColumnValue(Columns.Actividade, Nothing)
      Else
        If value And Not hasValue.HasValue Then
          SetColumnValue(Columns.Actividade, 0)
        End If
      End If
    End Set
  End Property

  <XmlAttribute("CreatedOn")> _
  Public Property CreatedOn() As DateTime
    Get
      ' Null dates read as 1 January 1900, which is also the value the HasValue setters write when
      ' switched on from null.
      Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
      If ret.HasValue Then
        Return ret
      Else
        Return New DateTime(1900, 1, 1)
      End If
    End Get
    Set(ByVal value As DateTime)
      SetColumnValue(Columns.CreatedOn, value)
    End Set
  End Property

  <XmlIgnore()> _
  Public Property CreatedOnHasValue() As Boolean
    Get
      If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

      If Not value Then
        SetColumnValue(Columns.CreatedOn, Nothing)
      Else
        If value And Not hasValue.HasValue Then
          SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("ModifiedOn")> _
  Public Property ModifiedOn() As DateTime
    Get
      Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
      If ret.HasValue Then
        Return ret
      Else
        Return New DateTime(1900, 1, 1)
      End If
    End Get
    Set(ByVal value As DateTime)
      SetColumnValue(Columns.ModifiedOn, value)
    End Set
  End Property

  <XmlIgnore()> _
  Public Property ModifiedOnHasValue() As Boolean
    Get
      If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

      If Not value Then
        SetColumnValue(Columns.ModifiedOn, Nothing)
      Else
        If value And Not hasValue.HasValue Then
          SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
        End If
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

  <XmlAttribute("ModifiedBy")> _
  Public Property ModifiedBy() As String
    Get
      Return GetColumnValue(Of String)(Columns.ModifiedBy)
    End Get
    Set(ByVal value As String)
      SetColumnValue(Columns.ModifiedBy, value)
    End Set
  End Property

#End Region

#Region " Inserts and Updates "

  ''' <summary>
  ''' Takes non-nullable date and integer arguments, so those columns are always set on insert, and
  ''' Pk_Actividades is left for the database to number. The user name passed to Save comes from the
  ''' web request if present, otherwise from the thread principal.
  ''' </summary>
  Public Shared Sub Insert(ByVal varActividade As Integer, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
    Dim item As New I_Actividade()
      
    item.Actividade = varActividade
    item.CreatedOn = varCreatedOn
    item.ModifiedOn = varModifiedOn
    item.CreatedBy = varCreatedBy
    item.ModifiedBy = varModifiedBy
    
    If HttpContext.Current IsNot Nothing Then 
      item.Save(HttpContext.Current.User.Identity.Name)
    Else
      item.Save(Thread.CurrentPrincipal.Identity.Name)
    End If
  End Sub
  
  ''' <summary>
  ''' Overwrites all columns of the row with key varPk_Actividades from the arguments without
  ''' reading the row first, so existing values cannot be preserved by leaving them out.
  ''' </summary>
  Public Shared Sub Update(ByVal varPk_Actividades As Integer, ByVal varActividade As Integer, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
    Dim item As New I_Actividade()
    
    item.Pk_Actividades = varPk_Actividades
    item.Actividade = varActividade
    item.CreatedOn = varCreatedOn
    item.ModifiedOn = varModifiedOn
    item.CreatedBy = varCreatedBy
    item.ModifiedBy = varModifiedBy
    
    ' Without this, the record built by the parameterless constructor stays new and Save would
    ' insert another row instead of updating.
    item.IsNew = False
    
    If HttpContext.Current IsNot Nothing Then 
      item.Save(HttpContext.Current.User.Identity.Name)
    Else
      item.Save(Thread.CurrentPrincipal.Identity.Name)
    End If
  End Sub
  
#End Region

#Region " Typed Columns "

  ''' <summary>
  ''' Positions mirror the Add order in GetTableSchema, so moving a column there shifts these
  ''' indexes.
  ''' </summary>
  Public Shared ReadOnly Property Pk_ActividadesColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(0)
    End Get
  End Property

  Public Shared ReadOnly Property ActividadeColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(1)
    End Get
  End Property

  Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(2)
    End Get
  End Property

  Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(3)
    End Get
  End Property

  Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(4)
    End Get
  End Property

  Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(5)
    End Get
  End Property

#End Region

#Region " Columns Struct "
  ''' <summary>
  ''' Holds the names used for every GetColumnValue and SetColumnValue call, and they must equal the
  ''' ColumnName strings in the schema. Reserved exists because a Visual Basic structure needs an
  ''' instance member.
  ''' </summary>
  Public Structure Columns

    Dim Reserved As Integer

    Public Shared Pk_Actividades As String = "Pk_Actividades"
    Public Shared Actividade As String = "Actividade"
    Public Shared CreatedOn As String = "CreatedOn"
    Public Shared ModifiedOn As String = "ModifiedOn"
    Public Shared CreatedBy As String = "CreatedBy"
    Public Shared ModifiedBy As String = "ModifiedBy"

  End Structure
#End Region

End Class
#End Region
End Namespace
