' Maps one row of the I_Destaques table in the Inventario data service onto a SubSonic
' ActiveRecord, with each column exposed as a typed property that reads and writes through
' GetColumnValue and SetColumnValue. GetTableSchema builds the column list once, stores it in
' BaseSchema and registers it with the Inventario provider. Every constructor, the Schema property
' and CreateQuery go through SetSQLProps, so the schema exists before any column is touched. The
' nullable date and boolean columns each have a paired HasValue property, which tells a stored
' value apart from the fallback returned for NULL. The shared Insert and Update methods fill a
' fresh instance from their arguments and save it under the current user's name.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

namespace DAL
    ''' <summary>
    ''' Represents a record in the I_Destaques table.
    ''' </summary>
    <Serializable()> _
    public class I_Destaques
        Inherits ActiveRecord(Of I_Destaques)
    
        #Region ".ctors and Default Settings"
        
        ''' <summary>
        ''' The parameterless constructor builds the schema first, because SetDefaults and every
        ''' column access need the column list. It then applies the default column values and marks
        ''' the record new, so a later Save inserts a row rather than updating one.
        ''' </summary>
        Public Sub New()
        
            SetSQLProps()
            InitSetDefaults()
        
            MarkNew()
        
        End Sub
        
        ''' <summary>
        ''' Initializes a new instance of the I_Destaques class.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults as Boolean)
        
            SetSQLProps()
        
            ' Unlike the parameterless constructor, this one never calls InitSetDefaults. Column
            ' defaults are applied only when useDatabaseDefaults is True, through ForceDefaults;
            ' when it is False the columns start unset.
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
        
            ' MarkNew runs in both branches, so saving this instance always takes the insert path.
            MarkNew()
        
        End Sub
        
        ''' <summary>
        ''' Thin wrapper so the constructors share one call for applying SubSonic's default column
        ''' values.
        ''' </summary>
        Private Sub InitSetDefaults()
        
            SetDefaults()
        
        End Sub
        
        ''' <summary>
        ''' Initializes a new instance of the <see cref="I_Destaques"/> class.
        ''' </summary>
        ''' <param name="keyID">The key ID.</param>
        Public Sub New(ByVal keyID as Object)
        
            ' SetSQLProps must run before LoadByKey, because the lookup uses the primary key
            ' column defined in the schema, here PK_Destaques. Defaults are set before the load
            ' runs.
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        
        End Sub
        
        ''' <summary>
        ''' Initializes a new instance of the <see cref="I_Destaques"/> class.
        ''' </summary>
        ''' <param name="columnName">Name of the column.</param>
        ''' <param name="columnValue">The column value.</param>
        Public Sub New(ByVal columnName as String, ByVal columnValue as Object)

            ' Loads the record whose column named columnName equals columnValue. The names in the
            ' Columns structure match the schema exactly, for example Columns.Titulo with a title
            ' string.
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        
        End Sub
        
        ''' <summary>
        ''' Shared entry point used by every constructor and by Schema. It delegates to
        ''' GetTableSchema, which does real work only while the schema is not yet initialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        
        #End Region
        
        #Region ".ctors and Default Settings"
        
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Builds the schema lazily when BaseSchema is still Nothing, so shared callers
                ' such as CreateQuery and the typed column properties work before any instance has
                ' been constructed.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
        
        Private Shared Sub GetTableSchema()
        
            ' The IsSchemaInitialized guard means the column list is created and registered with
            ' the provider once; later calls return without rebuilding it.
            If (Not IsSchemaInitialized) Then
        
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("I_Destaques", TableType.Table, DataService.GetInstance("Inventario"))
                ' Columns are added in a fixed order that the typed column properties rely on:
                ' PK_Destaques is index 0, Data 1, Titulo 2, Conteudo 3, Mostrar 4, and so on
                ' through DeletedBy at 10. Inserting or reordering a column here shifts those
                ' indexes.
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns
        
                Dim colvarPKDestaques As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarPKDestaques.ColumnName = "PK_Destaques"
                colvarPKDestaques.DataType = DbType.Int32
                colvarPKDestaques.MaxLength = 0
                ' The key is auto-increment, so the database assigns it on insert, and the shared
                ' Insert method never sets PK_Destaques. It is the only column that is not
                ' nullable.
                colvarPKDestaques.AutoIncrement = True
                colvarPKDestaques.IsNullable = False
                colvarPKDestaques.IsPrimaryKey = True
                colvarPKDestaques.IsForeignKey = False
                colvarPKDestaques.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarPKDestaques)
        
                Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarData.ColumnName = "Data"
                colvarData.DataType = DbType.DateTime
                colvarData.MaxLength = 0
                colvarData.AutoIncrement = False
                colvarData.IsNullable = True
                colvarData.IsPrimaryKey = False
                colvarData.IsForeignKey = False
                colvarData.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarData)
        
                Dim colvarTitulo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarTitulo.ColumnName = "Titulo"
                ' AnsiString maps to a non-Unicode character type, capped here at 255 characters.
                colvarTitulo.DataType = DbType.AnsiString
                colvarTitulo.MaxLength = 255
                colvarTitulo.AutoIncrement = False
                colvarTitulo.IsNullable = True
                colvarTitulo.IsPrimaryKey = False
                colvarTitulo.IsForeignKey = False
                colvarTitulo.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarTitulo)
        
                Dim colvarConteudo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarConteudo.ColumnName = "Conteudo"
                colvarConteudo.DataType = DbType.AnsiString
                ' 2147483647 is Integer.MaxValue, so Conteudo has no practical length limit in the
                ' schema, unlike Titulo's 255.
                colvarConteudo.MaxLength = 2147483647
                colvarConteudo.AutoIncrement = False
                colvarConteudo.IsNullable = True
                colvarConteudo.IsPrimaryKey = False
                colvarConteudo.IsForeignKey = False
                colvarConteudo.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarConteudo)
        
                Dim colvarMostrar As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarMostrar.ColumnName = "Mostrar"
                ' Nullable boolean, which is why Mostrar needs the HasValue companion property
                ' further down.
                colvarMostrar.DataType = DbType.Boolean
                colvarMostrar.MaxLength = 0
                colvarMostrar.AutoIncrement = False
                colvarMostrar.IsNullable = True
                colvarMostrar.IsPrimaryKey = False
                colvarMostrar.IsForeignKey = False
                colvarMostrar.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarMostrar)
        
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                ' CreatedOn, ModifiedOn and DeletedOn follow the same nullable DateTime pattern as
                ' Data, and each gets its own HasValue property.
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarCreatedOn)
        
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                ' The three By columns are nullable AnsiString values capped at 250 characters.
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarCreatedBy)
        
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarModifiedOn)
        
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarModifiedBy)
        
                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarDeletedOn)
        
                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
        
                tblSchema.Columns.Add(colvarDeletedBy)
        
                ' Assigning BaseSchema is what stops the Schema property from calling SetSQLProps
                ' again.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_Destaques",tblSchema)
            End If
        End Sub
        
        #End Region
        
        #Region "Query Accessor"
        ''' <summary>
        ''' Returns a new SubSonic Query bound to this table. It goes through Schema rather than
        ''' BaseSchema so the schema is built first when nothing else has triggered it.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
        #End Region
        
        #Region "Props"
          
        ''' <summary>
        ''' XmlAttribute serializes each column property as an XML attribute with the column's name
        ''' when XmlSerializer writes the record.
        ''' </summary>
        <XmlAttribute("PK_Destaques")> _
        Public Property PK_Destaques() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Destaques)
            End Get
            Set
                SetColumnValue(Columns.PK_Destaques, Value)
            End Set
        End Property
          
        <XmlAttribute("Data")> _
        Public Property Data() As DateTime
            Get
                ' A NULL Data column reads as 1 January 1900 rather than Nothing. Callers
                ' therefore cannot tell NULL from a stored 1900-01-01 without DataHasValue.
                Dim varData As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)

                If Not varData.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varData.Value
                End If
            End Get
            Set
                ' The setter always stores a non-null DateTime, so assigning Data never makes the
                ' column NULL; setting DataHasValue to False is the way to clear it.
                SetColumnValue(Columns.Data, Value)
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps this helper out of serialized XML, because it reflects the nullness of
        ''' Data rather than holding a column of its own.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataHasValue () As Boolean
            Get
                If GetColumnValue(Of DateTime?) (Columns.Data) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim varData As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
                ' Setting False writes NULL. Setting True writes the 1900-01-01 placeholder only
                ' when the column is NULL and leaves an existing date alone. For example, with
                ' Data NULL, assigning True stores 1900-01-01; Data still reads 1900-01-01, but
                ' DataHasValue now reads True.
                If Not Value Then
                    SetColumnValue(Columns.Data, Nothing)
                ElseIf Value And Not varData.HasValue Then
                    SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
          
        <XmlAttribute("Titulo")> _
        Public Property Titulo() As String
            Get
                ' String columns have no HasValue companion; the getter returns whatever
                ' GetColumnValue yields for the column.
                Return GetColumnValue(Of String)(Columns.Titulo)
            End Get
            Set
                SetColumnValue(Columns.Titulo, Value)
            End Set
        End Property
          
        <XmlAttribute("Conteudo")> _
        Public Property Conteudo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Conteudo)
            End Get
            Set
                SetColumnValue(Columns.Conteudo, Value)
            End Set
        End Property
          
        <XmlAttribute("Mostrar")> _
        Public Property Mostrar() As Boolean
            Get
                ' A NULL Mostrar reads as False, so a missing flag and an explicit False look the
                ' same here; MostrarHasValue tells them apart.
                Dim varMostrar As Boolean? = GetColumnValue(Of Boolean?)(Columns.Mostrar)

                If Not varMostrar.HasValue Then
                    Return False
                Else
                    Return varMostrar.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.Mostrar, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property MostrarHasValue () As Boolean
            Get
                If GetColumnValue(Of Boolean?) (Columns.Mostrar) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim varMostrar As Boolean? = GetColumnValue(Of Boolean?)(Columns.Mostrar)
                ' Setting True on a NULL column stores False as the placeholder, so
                ' MostrarHasValue becomes True while Mostrar still reads False. An existing True
                ' or False is left untouched.
                If Not Value Then
                    SetColumnValue(Columns.Mostrar, Nothing)
                ElseIf Value And Not varMostrar.HasValue Then
                    SetColumnValue(Columns.Mostrar, False)
                End If
            End Set
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' Same NULL-to-1900-01-01 fallback as Data, so an unset creation time reads as
                ' that placeholder date.
                Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

                If Not varCreatedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varCreatedOn.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.CreatedOn, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue () As Boolean
            Get
                If GetColumnValue(Of DateTime?) (Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' Same rules as DataHasValue: False clears the column, and True fills 1900-01-01
                ' only when it is NULL.
                If Not Value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf Value And Not varCreatedOn.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
                ' A NULL ModifiedOn reads as 1 January 1900; use ModifiedOnHasValue to detect
                ' NULL.
                Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

                If Not varModifiedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varModifiedOn.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue () As Boolean
            Get
                If GetColumnValue(Of DateTime?) (Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                ' False writes NULL; True writes the 1900-01-01 placeholder only if the column is
                ' currently NULL.
                If Not Value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf Value And Not varModifiedOn.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
                ' A NULL DeletedOn reads as 1 January 1900, so testing DeletedOnHasValue is the
                ' reliable way to see whether a deletion time is recorded.
                Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)

                If Not varDeletedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varDeletedOn.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.DeletedOn, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DeletedOnHasValue () As Boolean
            Get
                If GetColumnValue(Of DateTime?) (Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                ' False clears DeletedOn to NULL; True fills 1900-01-01 only when no date is
                ' stored yet.
                If Not Value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf Value And Not varDeletedOn.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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
        
        #Region "Typed Columns"
        
        ''' <summary>
        ''' Each typed column property returns a column from Schema.Columns by position, so these
        ''' indexes must match the order in which GetTableSchema adds the columns. Reading Schema
        ''' also builds the schema on first use.
        ''' </summary>
        public Shared ReadOnly Property PK_DestaquesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property TituloColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property ConteudoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property MostrarColumn() As TableSchema.TableColumn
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
                ' Index 10 is the last column added, DeletedBy, so the collection holds eleven
                ' columns.
                Return Schema.Columns(10)
            End Get
        End Property
        
        #End Region
        
        #Region "Columns Struct"
        ''' <summary>
        ''' The shared fields hold the exact database column names used as keys by GetColumnValue,
        ''' SetColumnValue and LoadByParam, which keeps the property code free of literal strings.
        ''' </summary>
        Public Structure Columns
        
            Dim x As Integer 'this seems to be needed for VB bug
            Public Shared PK_Destaques As String = "PK_Destaques"
            Public Shared Data As String = "Data"
            Public Shared Titulo As String = "Titulo"
            Public Shared Conteudo As String = "Conteudo"
            Public Shared Mostrar As String = "Mostrar"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure
        #End Region
        
        #Region "Shared Insert Methods"
        
         ''' <summary>
         ''' Builds a new record from every column except the key and saves it, leaving PK_Destaques
         ''' to auto-increment. Because the date and boolean parameters are not nullable, Data,
         ''' Mostrar and the three On columns are always written with values, never NULL.
         ''' </summary>
         Public Shared Sub Insert( varData as DateTime,varTitulo as String,varConteudo as String,varMostrar as Boolean,varCreatedOn as DateTime,varCreatedBy as String,varModifiedOn as DateTime,varModifiedBy as String,varDeletedOn as DateTime,varDeletedBy as String) 
            Dim item as new I_Destaques()
        
            item.Data = varData
            item.Titulo = varTitulo
            item.Conteudo = varConteudo
            item.Mostrar = varMostrar
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
        
            ' Under ASP.NET the user name passed to Save comes from the current request's user;
            ' outside a web request it comes from the thread's current principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        #End Region
        
        #Region "Shared Update Methods"
        
         ''' <summary>
         ''' Rebuilds the record entirely from arguments without first reading the existing row; all
         ''' eleven columns are assigned before saving.
         ''' </summary>
         Public Shared Sub Update( varPK_Destaques as Integer,varData as DateTime,varTitulo as String,varConteudo as String,varMostrar as Boolean,varCreatedOn as DateTime,varCreatedBy as String,varModifiedOn as DateTime,varModifiedBy as String,varDeletedOn as DateTime,varDeletedBy as String) 
            Dim item as new I_Destaques()
        
            ' PK_Destaques identifies which row the save targets.
            item.PK_Destaques = varPK_Destaques
            item.Data = varData
            item.Titulo = varTitulo
            item.Conteudo = varConteudo
            item.Mostrar = varMostrar
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
        
            ' The parameterless constructor called MarkNew, so without clearing IsNew here Save
            ' would insert a new row instead of updating the row keyed by PK_Destaques.
            item.IsNew = False
        
            ' The user name is chosen the same way as in Insert: the request's user under ASP.NET,
            ' otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        #End Region
    
    End Class
End Namespace
