' Maps the dbo.I_Responsavel table of the Inventario provider to an active-record class, with a
' list class that can also filter its loaded items in memory. Construction and the Schema property
' both go through SetSQLProps to GetTableSchema. That method builds the seven-column metadata
' once, stores it in BaseSchema and registers it with the provider. Property accessors read and
' write row values by the names in Columns, and the typed column properties fetch metadata by
' index. The column order (dates before the By columns) differs from I_Piso, and the Insert and
' Update parameters follow it. Both shared methods save under the current user's name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL

    ''' <summary>
    ''' Strongly-typed collection for the I_Responsavel class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ResponsavelCollection
        Inherits ActiveList(Of I_Responsavel, I_ResponsavelCollection)
        ''' <summary>
        ''' Parameterless constructor; the list's items and wheres come from the inherited
        ''' ActiveList members.
        ''' </summary>
        Public Sub New()
        End Sub
        
        ''' <summary>
        ''' Prunes the loaded items in memory instead of querying again. An item stays only if, for
        ''' every where using Comparison.Equals, the property named by the where's ColumnName equals
        ''' its ParameterValue. Wheres with any other comparison never remove anything. The same
        ''' instance is returned, so the call can be chained.
        ''' </summary>
        Public Function Filter() As I_ResponsavelCollection
            ' Walks backwards, so each Remove affects only indexes already visited. A forward walk
            ' would skip the item that follows each removal.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Responsavel = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    ' Reset for each where, so one failing condition does not mark the next one.
                    Dim shouldRemove As Boolean = False
                    ' The property is found by reflection on the runtime type, so ColumnName must
                    ' match a public property name such as Nome or NIF.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares boxed values, so the types must match as
                                ' well as the numbers. An Integer 5 against Pk_Responsavel 5 keeps
                                ' the item; a Long 5 removes it.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' Once the item is removed, the remaining wheres are not tested against
                        ' it.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
        
    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_Responsavel table.
    ''' </summary>
    <Serializable()> _
    Public Class I_Responsavel
        Inherits ActiveRecord(Of I_Responsavel)
    
#Region ".ctors and Default Settings"
    
        ''' <summary>
        ''' Blank record: metadata first, then SetDefaults, then MarkNew, so that a later Save
        ''' inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' With False, no defaults are applied at all; with True, ForceDefaults runs. MarkNew is
        ''' called either way.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Keeps the default step in one place for the constructors without a flag.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Reads the row whose Pk_Responsavel equals keyID through LoadByKey, after defaults are
        ''' set. MarkNew is not called on this path.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by a named column instead of the key; pass one of the Columns strings as
        ''' columnName.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Shared entry point that makes sure the table metadata exists before any column access.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Builds the metadata on first use, so CreateQuery and the typed column properties
                ' work before any instance exists.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
        
        Private Shared Sub GetTableSchema()		
            ' Runs only while IsSchemaInitialized is false, so the table is not rebuilt or
            ' re-registered on later constructions.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_Responsavel", TableType.Table, DataService.GetInstance("Inventario"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPkResponsavel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPkResponsavel.ColumnName = "Pk_Responsavel"
                colvarPkResponsavel.DataType = DbType.Int32
                colvarPkResponsavel.MaxLength = 0
                ' The AutoIncrement, non-nullable key is why Pk_Responsavel is read as a plain
                ' Integer and is never set by Insert.
                colvarPkResponsavel.AutoIncrement = True
                colvarPkResponsavel.IsNullable = False
                colvarPkResponsavel.IsPrimaryKey = True
                colvarPkResponsavel.IsForeignKey = False
                colvarPkResponsavel.IsReadOnly = False
                ' The Add order fixes the indices used by the typed column properties:
                ' Pk_Responsavel, Nome, NIF, CreatedOn, ModifiedOn, CreatedBy, ModifiedBy, which
                ' is 0 through 6.
                schema.Columns.Add(colvarPkResponsavel)
                
                Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNome.ColumnName = "Nome"
                colvarNome.DataType = DbType.AnsiString
                ' Nome and NIF are both ANSI strings capped at 250 characters and may be null.
                colvarNome.MaxLength = 250
                colvarNome.AutoIncrement = False
                colvarNome.IsNullable = True
                colvarNome.IsPrimaryKey = False
                colvarNome.IsForeignKey = False
                colvarNome.IsReadOnly = False
                schema.Columns.Add(colvarNome)
                
                Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNIF.ColumnName = "NIF"
                colvarNIF.DataType = DbType.AnsiString
                colvarNIF.MaxLength = 250
                colvarNIF.AutoIncrement = False
                colvarNIF.IsNullable = True
                colvarNIF.IsPrimaryKey = False
                colvarNIF.IsForeignKey = False
                colvarNIF.IsReadOnly = False
                schema.Columns.Add(colvarNIF)
                
                ' Both dates are nullable; the CreatedOn and ModifiedOn getters map null to
                ' 1900-01-01.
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
                ' Unlike Nome and NIF, CreatedBy and ModifiedBy use DbType.String, which is
                ' Unicode, still capped at 250.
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
                
                ' Set before provider registration, so the Schema property returns this table from
                ' now on.
                BaseSchema = schema
                'add this schema to the provider
                DataService.Providers("Inventario").AddSchema("I_Responsavel",schema)
            End If
        End Sub
        
        Public Overloads Shared Function CreateQuery() As Query
            ' Works from the lazily ensured schema without needing an instance.
            Return New Query(Schema)
        End Function
        
#End Region
        
#Region "Props"
          
        <XmlAttribute("Pk_Responsavel")> _
        Public Property Pk_Responsavel() As Integer
            Get
                ' Read directly as Integer because the key column is non-nullable.
                Return GetColumnValue(Of Integer)(Columns.Pk_Responsavel)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_Responsavel, value)
            End Set
        End Property
          
        <XmlAttribute("Nome")> _
        Public Property Nome() As String
            Get
                ' String columns need no fallback: a null column simply reads as Nothing.
                Return GetColumnValue(Of String)(Columns.Nome)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Nome, value)
            End Set
        End Property
          
        <XmlAttribute("NIF")> _
        Public Property NIF() As String
            Get
                Return GetColumnValue(Of String)(Columns.NIF)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NIF, value)
            End Set
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as 1900-01-01; CreatedOnHasValue separates that from a
                ' real stored 1900-01-01.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If columnValue Is Nothing Then
                    Return New DateTime(1900,1,1)
                End If
                Return columnValue.Value
            End Get
            Set(ByVal value As DateTime)
                ' Any DateTime written here is stored as a value; only CreatedOnHasValue = False
                ' writes null.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False nulls the column. True with no value stores 1900-01-01, matching what the
                ' getter already showed. True with a value present leaves it unchanged.
                Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And hasValue Is Nothing Then
                    SetColumnValue(Columns.CreatedOn,New DateTime(1900,1,1))
                End If
            End Set
        End Property
          
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same null-to-1900-01-01 mapping as CreatedOn.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If columnValue Is Nothing Then
                    Return New DateTime(1900,1,1)
                End If
                Return columnValue.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Same three-way rule as CreatedOnHasValue, applied to ModifiedOn.
                Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And hasValue Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn,New DateTime(1900,1,1))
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
        
        
#Region "ForeignKey Properties"
    
#End Region
	
		
		
		
		
#Region "Columns Struct"
        ''' <summary>
        ''' Names used as keys by every accessor. Each must equal the ColumnName given in
        ''' GetTableSchema, and Filter also expects wheres to use these names as property names.
        ''' </summary>
        Public Structure Columns
            
            ''' <summary>
            ''' Visual Basic requires a Structure to have at least one instance member; x satisfies
            ''' that rule.
            ''' </summary>
            Dim x As Integer
            Public Shared Pk_Responsavel As String = "Pk_Responsavel"
            Public Shared Nome As String = "Nome"
            Public Shared NIF As String = "NIF"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure
        
#End Region
    
        
        '------- Code from Controller START ----------
        '------- culture specific column explicitly typed Start ----------
#Region "Code from Controller Start"
    ''' <summary>
    ''' The parameters follow the column order (both dates before the By columns). A swapped pair of
    ''' string arguments, such as CreatedBy and ModifiedBy, compiles silently.
    ''' </summary>
    Public Shared Sub Insert(ByVal varNome As String,ByVal varNIF As String,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)
        Dim t As New I_Responsavel()
        t.Nome = varNome
        t.NIF = varNIF
        t.CreatedOn = varCreatedOn
        t.ModifiedOn = varModifiedOn
        t.CreatedBy = varCreatedBy
        t.ModifiedBy = varModifiedBy

        ' Uses the request user name when an HttpContext exists, otherwise the current thread
        ' principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            t.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            t.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPk_Responsavel As Integer,ByVal varNome As String,ByVal varNIF As String,ByVal varCreatedOn As DateTime,ByVal varModifiedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedBy As String)
        ' No load happens first. Every column is overwritten from the arguments, so passing a
        ' default DateTime for CreatedOn replaces the stored date.
        Dim t As New I_Responsavel()
        t.Pk_Responsavel = varPk_Responsavel
        t.Nome = varNome
        t.NIF = varNIF
        t.CreatedOn = varCreatedOn
        t.ModifiedOn = varModifiedOn
        t.CreatedBy = varCreatedBy
        t.ModifiedBy = varModifiedBy
        ' Clears the new flag set by the constructor, so Save updates the row with this
        ' Pk_Responsavel instead of inserting.
        t.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            t.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            t.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

        '------- culture specific column explicitly typed  END  ----------
        '------- Code from Controller END ----------

#Region "Typed Columns"

        ''' <summary>
        ''' These indices depend on the Add order in GetTableSchema; here CreatedOn is 3 and
        ''' CreatedBy is 5, not the positions used by I_Piso.
        ''' </summary>
        Public Shared ReadOnly Property Pk_ResponsavelColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                ' ModifiedBy is index 6 because it is the last column added.
                Return Schema.Columns(6)
            End Get
        End Property

#End Region
    End Class
End Namespace
