' Maps rows of the I_CodAquisicao table in the Inventario data service to objects through
' SubSonic's ActiveRecord base class. Every constructor first calls SetSQLProps, which builds the
' table's column schema once and registers it with the Inventario provider, so that loading,
' property access and queries can resolve columns by name. Typed properties read and write values
' through GetColumnValue and SetColumnValue, using the names held in the Columns structure. The
' nullable date columns are exposed as a plain DateTime plus a separate HasValue flag. The shared
' Insert and Update methods build a fresh instance, copy every field from their arguments, and
' save it under the name of the current web or thread user.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' ActiveRecord class which wraps the I_CodAquisicao table.
    ''' </summary>
    <Serializable()> _
    Public Class I_CodAquisicao
        Inherits ActiveRecord(Of I_CodAquisicao)

#Region ".ctors and Default Settings"


        ''' <summary>
        ''' Creates an unsaved record. The schema is set up first, then defaults are applied, and
        ''' MarkNew flags the instance as new so that a later Save takes the insert path.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, when useDatabaseDefaults is False no defaults are
        ''' applied at all. The record is still marked new in both cases.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub


        ''' <summary>
        ''' Thin wrapper so the constructors share one call for applying defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by its primary key value. Defaults are applied before the load,
        ''' and the instance is not marked new.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row where columnName equals columnValue; columnName is expected to be one of
        ''' the names in the Columns structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called by every constructor and by Schema. The schema is built only on the first call,
        ''' because GetTableSchema checks IsSchemaInitialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub


#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on demand when no instance has been constructed yet. This lets shared
        ''' members such as CreateQuery and the column accessors work without first creating a
        ''' record.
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
        ''' The order in which columns are added here defines indexes 0 to 6, which the column
        ''' accessor properties below rely on. Inserting or reordering a column here shifts those
        ''' indexes.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_CodAquisicao", TableType.Table, DataService.GetInstance("Inventario"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns


                Dim colvarPk_CodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPk_CodAquisicao.ColumnName = "Pk_CodAquisicao"
                colvarPk_CodAquisicao.DataType = DbType.Int32
                colvarPk_CodAquisicao.MaxLength = 0
                ' Pk_CodAquisicao is an identity key, so Insert never assigns it and its value
                ' comes from the database.
                colvarPk_CodAquisicao.AutoIncrement = True
                colvarPk_CodAquisicao.IsNullable = False
                colvarPk_CodAquisicao.IsPrimaryKey = True
                colvarPk_CodAquisicao.IsForeignKey = False
                colvarPk_CodAquisicao.IsReadOnly = False
                schemaTable.Columns.Add(colvarPk_CodAquisicao)

                Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCodigo.ColumnName = "Codigo"
                ' Codigo and Designacao are non-Unicode AnsiString columns of at most 50 and 200
                ' characters. CreatedBy and ModifiedBy below are Unicode String columns of at most
                ' 250.
                colvarCodigo.DataType = DbType.AnsiString
                colvarCodigo.MaxLength = 50
                colvarCodigo.AutoIncrement = False
                colvarCodigo.IsNullable = True
                colvarCodigo.IsPrimaryKey = False
                colvarCodigo.IsForeignKey = False
                colvarCodigo.IsReadOnly = False
                schemaTable.Columns.Add(colvarCodigo)

                Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDesignacao.ColumnName = "Designacao"
                colvarDesignacao.DataType = DbType.AnsiString
                colvarDesignacao.MaxLength = 200
                colvarDesignacao.AutoIncrement = False
                colvarDesignacao.IsNullable = True
                colvarDesignacao.IsPrimaryKey = False
                colvarDesignacao.IsForeignKey = False
                colvarDesignacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarDesignacao)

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

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.String
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.String
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                ' BaseSchema is assigned before registration, and Schema tests it for Nothing to
                ' decide whether to build.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_CodAquisicao", schemaTable)
            End If
        End Sub
#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Starts a query over this table using the schema, which is built here if it does not
        ''' exist yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        <XmlAttribute("Pk_CodAquisicao")> _
        Public Property Pk_CodAquisicao() As Integer
            Get
                ' Looks the value up by the column name from Columns rather than by index, so it
                ' does not depend on column order.
                Return GetColumnValue(Of Integer)(Columns.Pk_CodAquisicao)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_CodAquisicao, value)
            End Set
        End Property

        <XmlAttribute("Codigo")> _
        Public Property Codigo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Codigo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Codigo, value)
            End Set
        End Property

        <XmlAttribute("Designacao")> _
        Public Property Designacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Designacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Designacao, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn is returned as a fixed default DateTime instead of failing.
                ' Callers must read CreatedOnHasValue to tell a stored date from that default.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return result.Value
            End Get
            Set(ByVal value As DateTime)
                ' Assigning any DateTime here makes CreatedOnHasValue return True.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' Setting False writes Nothing to the column. Setting True fills in the same fixed
                ' default the getter returns, but only when the column is empty; an existing date
                ' is kept.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not result.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same rule as CreatedOn: a null column reads as the fixed default, so check
                ' ModifiedOnHasValue to detect it.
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

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' Same rule as CreatedOnHasValue: False clears the column, and True sets the
                ' default only when the column holds no date.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not result.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

#Region "Methods"
        ''' <summary>
        ''' Pk_CodAquisicao is left unset so the identity column supplies it. The audit and date
        ''' values are taken as given from the arguments.
        ''' </summary>
        Public Shared Sub Insert(ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
            Dim item As New I_CodAquisicao()

            item.Codigo = varCodigo

            item.Designacao = varDesignacao

            item.CreatedOn = varCreatedOn

            item.ModifiedOn = varModifiedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedBy = varModifiedBy

            ' HttpContext.Current is Nothing outside a web request, for example in a service or a
            ' test. In that case the name comes from the thread principal instead.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' The existing row is not read first. The instance is filled entirely from the arguments
        ''' and identified only by varPk_CodAquisicao.
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_CodAquisicao As Integer, ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
            Dim item As New I_CodAquisicao()

            item.Pk_CodAquisicao = varPk_CodAquisicao

            item.Codigo = varCodigo

            item.Designacao = varDesignacao

            item.CreatedOn = varCreatedOn

            item.ModifiedOn = varModifiedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedBy = varModifiedBy

            ' The parameterless constructor marked this instance new. Clearing the flag makes Save
            ' update the row with this key instead of inserting a new one.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Index 0 is the first column added in GetTableSchema, and each accessor below follows
        ''' that order up to index 6 for ModifiedBy.
        ''' </summary>
        Public Shared ReadOnly Property Pk_CodAquisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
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
                Return Schema.Columns(6)
            End Get
        End Property
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column-name constants used by the property accessors. Callers can also use them with
        ''' LoadByParam or in queries.
        ''' </summary>
        Public Structure Columns
            Public x As Integer

            Public Shared Pk_CodAquisicao As String = "Pk_CodAquisicao"
            Public Shared Codigo As String = "Codigo"
            Public Shared Designacao As String = "Designacao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure

#End Region
    End Class

End Namespace
