' Maps the dbo.I_ConfigNotificacoes table of the Inventario data provider onto an active-record
' class and a matching list class. The record's static schema is built once, on first construction
' or first read of Schema, and registered with the provider. Every typed property then reads and
' writes through GetColumnValue and SetColumnValue, keyed by the names in the Columns structure.
' Nullable Boolean and date columns appear as plain values with fixed defaults, each paired with a
' HasValue property that reads or sets the underlying NULL. Shared Insert and Update helpers fill
' a fresh record and save it under the current web or thread user, and the list's Filter removes
' loaded items that fail its equality conditions.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities
Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_ConfigNotificacoes class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ConfigNotificacoesCollection
        Inherits ActiveList(Of I_ConfigNotificacoes, I_ConfigNotificacoesCollection)
        Public Sub New()

        End Sub

#Region "Foreign Key Collections"
#End Region


        ''' <summary>
        ''' Applies the list's Where conditions in memory. Each item is tested against every
        ''' condition by reading the property whose name equals the condition's column name, and it
        ''' is removed at the first mismatch. The same list, now shorter, is returned rather than a
        ''' copy.
        ''' </summary>
        Public Function Filter() As I_ConfigNotificacoesCollection
            ' Walks from the last index down so that removing item i does not shift the items
            ' still to be visited; counting upward would skip the element that slides into the
            ' freed slot.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_ConfigNotificacoes = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim unmatched As Boolean = False

                    ' The property is looked up by name on the record type, so a condition's
                    ' ColumnName must match a property name such as TipoNotificacao exactly,
                    ' including case.
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    ' A property that cannot be read gives no value to compare, so that condition
                    ' is passed over and the item is kept.
                    If Not prop.CanRead Then
                        Continue For
                    End If
                    ' Passing Nothing as the index arguments reads a non-indexed property. For
                    ' Ativo this runs the Boolean getter, so a NULL column is compared as False.
                    Dim val As Object = prop.GetValue(item, Nothing)
                    ' Only Equals can mark an item as unmatched; a condition with any other
                    ' comparison keeps every item.
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals compares the boxed values by type and value, so a
                            ' stored Integer 5 matches a parameter of Integer 5 but not a Long 5
                            ' or the string "5".
                            If Not Object.Equals(val, w.ParameterValue) Then
                                unmatched = True
                            End If
                    End Select

                    If unmatched Then
                        ' Removal happens inside the For Each over wheres, so the inner loop has
                        ' to stop at once; otherwise later conditions would go on testing a record
                        ' that is no longer in the list.
                        Me.Remove(item)
                        'exit inner loop
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class
    ''' <summary>
    ''' This is Active Record class which wraps the I_ConfigNotificacoes table.
    ''' </summary>
    <Serializable()> _
    Public Class I_ConfigNotificacoes
        Inherits ActiveRecord(Of I_ConfigNotificacoes)
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Prepares a blank record. The schema is ensured before any column value is touched, then
        ''' defaults are applied, and the record is flagged as new so that Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the
        ''' parameterless constructor; when True, ForceDefaults is used instead of SetDefaults.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Used by the constructors that start from defaults. The two loading constructors call it
        ''' before the load, so values read from the row replace the defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key, PK_ConfigNotificacoes, equals keyID. Unlike the first
        ''' two constructors, MarkNew is not called here.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any single column; pass a name from the Columns structure, for example
        ''' Columns.Identificador, so that it matches the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called at the top of every constructor and by Schema, so the schema exists before any
        ''' column access; repeat calls only cost the initialized check.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema lazily if no instance has been constructed yet, so shared members such
        ''' as CreateQuery and the column accessors work before any record exists.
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
            ' The guard means the column list is built and registered only while
            ' IsSchemaInitialized reports False; later calls reuse BaseSchema.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("I_ConfigNotificacoes", TableType.Table, DataService.GetInstance("Inventario"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_ConfigNotificacoes As New TableSchema.TableColumn(schema)
                ' Columns are added in the order that the Columns(0) to Columns(10) accessors rely
                ' on; inserting or reordering a column here shifts every index after it.
                colvarPK_ConfigNotificacoes.ColumnName = "PK_ConfigNotificacoes"
                colvarPK_ConfigNotificacoes.DataType = DbType.Int32
                colvarPK_ConfigNotificacoes.MaxLength = 0
                ' Identity column: the database assigns the key on insert, which is why Insert
                ' leaves it unset while Update must supply it.
                colvarPK_ConfigNotificacoes.AutoIncrement = True
                colvarPK_ConfigNotificacoes.IsNullable = False
                colvarPK_ConfigNotificacoes.IsPrimaryKey = True
                colvarPK_ConfigNotificacoes.IsForeignKey = False
                colvarPK_ConfigNotificacoes.IsReadOnly = False
                schema.Columns.Add(colvarPK_ConfigNotificacoes)

                Dim colvarTipoNotificacao As New TableSchema.TableColumn(schema)
                colvarTipoNotificacao.ColumnName = "TipoNotificacao"
                ' AnsiString is a non-Unicode string type with MaxLength as its width. MaxLength 0
                ' on the integer, Boolean and date columns means no length applies.
                colvarTipoNotificacao.DataType = DbType.AnsiString
                colvarTipoNotificacao.MaxLength = 100
                colvarTipoNotificacao.AutoIncrement = False
                colvarTipoNotificacao.IsNullable = True
                colvarTipoNotificacao.IsPrimaryKey = False
                colvarTipoNotificacao.IsForeignKey = False
                colvarTipoNotificacao.IsReadOnly = False
                schema.Columns.Add(colvarTipoNotificacao)

                Dim colvarAtivo As New TableSchema.TableColumn(schema)
                colvarAtivo.ColumnName = "Ativo"
                ' Nullable Boolean; the Ativo and AtivoHasValue properties split it into a value
                ' that reads NULL as False and a separate NULL flag.
                colvarAtivo.DataType = DbType.Boolean
                colvarAtivo.MaxLength = 0
                colvarAtivo.AutoIncrement = False
                colvarAtivo.IsNullable = True
                colvarAtivo.IsPrimaryKey = False
                colvarAtivo.IsForeignKey = False
                colvarAtivo.IsReadOnly = False
                schema.Columns.Add(colvarAtivo)

                Dim colvarDescricao As New TableSchema.TableColumn(schema)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 500
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                schema.Columns.Add(colvarDescricao)

                Dim colvarIdentificador As New TableSchema.TableColumn(schema)
                colvarIdentificador.ColumnName = "Identificador"
                colvarIdentificador.DataType = DbType.AnsiString
                colvarIdentificador.MaxLength = 150
                colvarIdentificador.AutoIncrement = False
                colvarIdentificador.IsNullable = True
                colvarIdentificador.IsPrimaryKey = False
                colvarIdentificador.IsForeignKey = False
                colvarIdentificador.IsReadOnly = False
                schema.Columns.Add(colvarIdentificador)

                ' CreatedOn through DeletedBy are nullable date and user-name pairs; each date
                ' column is exposed below with 1900-01-01 standing for NULL.
                Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schema.Columns.Add(colvarDeletedBy)

                ' Storing the finished table in BaseSchema is what later reads of Schema return.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_ConfigNotificacoes", schema)
            End If
        End Sub

#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Starts a SubSonic Query over this table. Going through Schema ensures the schema is
        ''' built even if no record has been constructed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        ''' <summary>
        ''' Each value property reads and writes the record's column store by name, and XmlAttribute
        ''' makes it serialize as an attribute of the record element.
        ''' </summary>
        <XmlAttribute("PK_ConfigNotificacoes")> _
        Public Property PK_ConfigNotificacoes() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ConfigNotificacoes)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ConfigNotificacoes, value)
            End Set
        End Property

        <XmlAttribute("TipoNotificacao")> _
        Public Property TipoNotificacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoNotificacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.TipoNotificacao, value)
            End Set
        End Property

        <XmlAttribute("Ativo")> _
        Public Property Ativo() As Boolean
            Get
                ' Reads the column as Nullable so that a database NULL is not lost. NULL is then
                ' reported as False, so callers that must tell NULL from False need AtivoHasValue.
                Dim prop As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo)
                If Not prop.HasValue Then
                    Return False
                End If
                Return prop.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Ativo, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag out of serialized output; it only reflects whether Ativo is
        ''' NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AtivoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim currentValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo)
                ' Setting False clears the column to NULL. Setting True acts only when the column
                ' is NULL and then stores False; a column already True or False is left as it is.
                ' For example, a NULL column followed by AtivoHasValue = True reads back as Ativo
                ' False with AtivoHasValue True.
                If Not value Then
                    SetColumnValue(Columns.Ativo, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.Ativo, False)
                End If
            End Set
        End Property

        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        <XmlAttribute("Identificador")> _
        Public Property Identificador() As String
            Get
                Return GetColumnValue(Of String)(Columns.Identificador)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Identificador, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A NULL date reads as 1 January 1900, so that date cannot be told apart from NULL
                ' without CreatedOnHasValue.
                Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not prop.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return prop.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                ' Same rule as AtivoHasValue: False stores NULL, and True on a NULL column stores
                ' 1900-01-01. The getter then returns that same date, but CreatedOnHasValue now
                ' reports True.
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And currentValue Is Nothing Then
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
                Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not prop.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return prop.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                ' False stores NULL; True fills a NULL column with 1900-01-01 and leaves an
                ' existing date unchanged.
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And currentValue Is Nothing Then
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
                Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not prop.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return prop.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                ' False stores NULL; True fills a NULL column with 1900-01-01 and leaves an
                ' existing date unchanged.
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And currentValue Is Nothing Then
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

#Region "ForeignKey Properties"

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Builds the record through the parameterless constructor, so defaults are applied and it
        ''' is marked new. It then copies every non-key value and saves, letting the database assign
        ''' PK_ConfigNotificacoes. Because Ativo and the dates arrive as plain Boolean and DateTime
        ''' values, this helper always writes a value to those columns and cannot store NULL.
        ''' </summary>
        Public Shared Sub Insert(ByVal varTipoNotificacao As String, ByVal varAtivo As Boolean, ByVal varDescricao As String, ByVal varIdentificador As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New I_ConfigNotificacoes()

            item.TipoNotificacao = varTipoNotificacao

            item.Ativo = varAtivo

            item.Descricao = varDescricao

            item.Identificador = varIdentificador

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Inside an ASP.NET request, the request's user name is passed to Save; otherwise the
            ' current thread principal's name is used.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Writes every column of the row whose key is varPK_ConfigNotificacoes without loading it
        ''' first. Every column, the audit columns included, is overwritten with the given values,
        ''' and as in Insert no column can be set to NULL here.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ConfigNotificacoes As Integer, ByVal varTipoNotificacao As String, ByVal varAtivo As Boolean, ByVal varDescricao As String, ByVal varIdentificador As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New I_ConfigNotificacoes()

            item.PK_ConfigNotificacoes = varPK_ConfigNotificacoes

            item.TipoNotificacao = varTipoNotificacao

            item.Ativo = varAtivo

            item.Descricao = varDescricao

            item.Identificador = varIdentificador

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The constructor marks the fresh instance as new; clearing IsNew makes Save update
            ' the row keyed by PK_ConfigNotificacoes instead of inserting a new one.
            item.IsNew = False

            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' The column accessors index Schema.Columns by position in the order of the Add calls in
        ''' GetTableSchema: 0 is PK_ConfigNotificacoes and 10 is DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property PK_ConfigNotificacoesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property TipoNotificacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property IdentificadorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        ''' <summary>
        ''' Holds the column names as shared strings. The properties above use them as keys, and
        ''' callers can pass them to LoadByParam; each must match a ColumnName set in
        ''' GetTableSchema.
        ''' </summary>
        Public Structure Columns

            Dim x As Integer

            Public Shared PK_ConfigNotificacoes As String = "PK_ConfigNotificacoes"
            Public Shared TipoNotificacao As String = "TipoNotificacao"
            Public Shared Ativo As String = "Ativo"
            Public Shared Descricao As String = "Descricao"
            Public Shared Identificador As String = "Identificador"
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
