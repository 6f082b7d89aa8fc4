' ActiveRecord wrapper over the _NewModelPersistence table in the Inventario database: a string
' key of up to 100 characters, a text Model column and two nullable timestamps. The table's schema
' is built in code once and registered with the provider, and every constructor and the Schema
' property run that setup before any column is touched. Properties read and write values through
' the base class by the names in the Columns struct, and nullable dates appear as plain DateTime
' with 1900-01-01 for null plus a HasValue flag. Shared Insert and Update build a record from
' arguments and save it under the current web or thread user name.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the _NewModelPersistence table.
    ''' </summary>
    <Serializable()> _
    Public Class _NewModelPersistence
        Inherits ActiveRecord(Of _NewModelPersistence)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates a blank record: builds the schema, applies SetDefaults, then MarkNew so the next
        ''' Save inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With True, ForceDefaults runs in place of SetDefaults; with False, no defaults are
        ''' applied at all, unlike the parameterless constructor.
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
        ''' Loads the existing row whose primary key, Pk_NewModelPersistence, equals keyID; the
        ''' schema is set up first so the load has columns to map.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by one column's value instead of the key; columnName should be one of the Columns
        ''' struct names.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared, so it can run before any instance exists; it just delegates to GetTableSchema,
        ''' whose guard makes repeat calls cheap.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Lazy set-up: the shared helpers below, such as CreateQuery and the typed column
                ' properties, can read the schema without any instance having been constructed.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        Private Shared Sub GetTableSchema()
            ' Builds the column list only while IsSchemaInitialized is false; the finished schema
            ' is stored in BaseSchema and registered with the Inventario provider under the table
            ' name.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("_NewModelPersistence", TableType.Table, DataService.GetInstance("Inventario"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPk_NewModelPersistence As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Columns are added in this order, which fixes the indexes 0 to 3 that the typed
                ' column properties use; inserting a column earlier shifts them.
                colvarPk_NewModelPersistence.ColumnName = "Pk_NewModelPersistence"
                colvarPk_NewModelPersistence.DataType = DbType.AnsiString
                ' The key is a non-null ANSI string of at most 100 characters, supplied by the
                ' caller since it does not auto-increment.
                colvarPk_NewModelPersistence.MaxLength = 100
                colvarPk_NewModelPersistence.AutoIncrement = False
                colvarPk_NewModelPersistence.IsNullable = False
                colvarPk_NewModelPersistence.IsPrimaryKey = True
                colvarPk_NewModelPersistence.IsForeignKey = False
                colvarPk_NewModelPersistence.IsReadOnly = False
                schema.Columns.Add(colvarPk_NewModelPersistence)

                Dim colvarModel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModel.ColumnName = "Model"
                colvarModel.DataType = DbType.AnsiString
                ' Integer.MaxValue marks the Model text as having no practical length limit.
                colvarModel.MaxLength = Integer.MaxValue
                colvarModel.AutoIncrement = False
                colvarModel.IsNullable = True
                colvarModel.IsPrimaryKey = False
                colvarModel.IsForeignKey = False
                colvarModel.IsReadOnly = False
                schema.Columns.Add(colvarModel)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                ' Length does not apply to DateTime columns, so it is 0.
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



                'Schema load
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("_NewModelPersistence", schema)
            End If
        End Sub

        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        <XmlAttribute("Pk_NewModelPersistence")> _
        Public Property Pk_NewModelPersistence() As String
            Get
                ' Values are read and written through the base class by column name, using the
                ' Columns struct strings.
                Return GetColumnValue(Of String)(Columns.Pk_NewModelPersistence)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Pk_NewModelPersistence, value)
            End Set
        End Property

        <XmlAttribute("Model")> _
        Public Property Model() As String
            Get
                Return GetColumnValue(Of String)(Columns.Model)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Model, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as 1900-01-01, so a read alone cannot tell null from a
                ' stored 1900-01-01; check CreatedOnHasValue for that.
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If temp.HasValue Then
                    Return temp.Value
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
                Dim varTemp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                ' False writes null; True on a null column writes 1900-01-01; True on a column
                ' that already has a date leaves that date unchanged.
                If (Not value) Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And (Not varTemp.HasValue) Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same null handling as CreatedOn: null reads as 1900-01-01.
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If temp.HasValue Then
                    Return temp.Value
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
                Dim varTemp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                ' Mirrors CreatedOnHasValue for ModifiedOn.
                If (Not value) Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And (Not varTemp.HasValue) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
#End Region

#Region "Aggregate Helpers"

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "ForeignKey One To One Helper Properties"

#End Region

#Region "IActiveRecord Members"

#End Region

#Region "ObjectDataSource support"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varPk_NewModelPersistence As String, ByVal varModel As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime)
            ' A fresh instance is marked new by its constructor, so Save inserts; both dates are
            ' always written since DateTime arguments cannot be null.
            Dim item As _NewModelPersistence = New _NewModelPersistence()
            item.Pk_NewModelPersistence = varPk_NewModelPersistence
            item.Model = varModel
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            ' Save receives the web request user's name when an HTTP context exists, otherwise the
            ' current thread principal's name.
            If Not HttpContext.Current Is Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_NewModelPersistence As String, ByVal varModel As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime)
            Dim item As _NewModelPersistence = New _NewModelPersistence()
            item.Pk_NewModelPersistence = varPk_NewModelPersistence
            item.Model = varModel
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            ' Clearing IsNew makes Save update the row with the given key instead of inserting
            ' one.
            item.IsNew = False
            If Not HttpContext.Current Is Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        Public Shared ReadOnly Property Pk_NewModelPersistenceColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the first column added in GetTableSchema; the other typed properties
                ' follow the same order.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ModelColumn() As TableSchema.TableColumn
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

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Its strings must equal the ColumnName values set in GetTableSchema, since the property
        ''' accessors look columns up by them.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' Present only because a structure needs an instance member.
            ''' </summary>
            Dim x As Integer

            Public Shared Pk_NewModelPersistence As String = "Pk_NewModelPersistence"
            Public Shared Model As String = "Model"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared ModifiedOn As String = "ModifiedOn"

        End Structure
#End Region

    End Class
End Namespace
