' Maps one row of the I_Configuracao table in the Inventario data provider to an object, and
' relies on the SubSonic ActiveRecord base class for loading, change tracking and saving.
' GetTableSchema builds the column list once, stores it as the shared base schema and registers it
' with the provider. The constructors, Schema, CreateQuery and the indexed column properties all
' reach the table description through that single lazy build. Each typed property reads and writes
' a named column through GetColumnValue and SetColumnValue, using the names held in the Columns
' structure. Nullable numeric and date columns get a default-returning property plus a HasValue
' companion. The shared Insert and Update methods fill a throwaway instance from flat arguments
' and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_Configuracao table.
''' </summary>
<Serializable()> _
Public Class I_Configuracao
    Inherits ActiveRecord(Of I_Configuracao)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates a blank record for insertion. The schema is set up first so SetDefaults has columns
    ''' to work on. The record is then marked new, so a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Blank-record variant in which the caller chooses between database defaults and none at all.
    ''' Unlike the parameterless constructor it never calls SetDefaults, so with False neither
    ''' default step runs before the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        MyBase.New()
        SetSQLProps()
        If useDatabaseDefaults Then
            ' ForceDefaults applies the column defaults from the database schema, as the library
            ' knows them.
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so the parameterless constructor and both load constructors share one defaults
    ''' step.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value. Defaults are applied before the load, so the
    ''' loaded values replace them. MarkNew is not called here, so a Save after loading works on the
    ''' existing row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row matching an arbitrary column name and value, for example New
    ''' I_Configuracao(Columns.CodEscola, code). The name must match one of the ColumnName strings
    ''' registered in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Only ensures the shared schema exists. Every constructor calls it first, so the table
    ''' description is in place before defaults or loading touch any column.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Lazy accessor used by CreateQuery and the typed column properties. The first use triggers
    ''' the schema build, so shared callers need no prior instance of the class.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is shared by the class, so after the first build this costs one null
            ' test.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the table description once per process, because the IsSchemaInitialized check skips
    ''' the whole body after the first build. The order of the Columns.Add calls fixes the indexes
    ''' that the typed column properties return.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_Configuracao", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPkConfiguaracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Identity key: AutoIncrement marks it as database-assigned, which is why Insert never
            ' sets it.
            colvarPkConfiguaracao.ColumnName = "Pk_Configuaracao"
            colvarPkConfiguaracao.DataType = DbType.Int32
            colvarPkConfiguaracao.MaxLength = 0
            colvarPkConfiguaracao.AutoIncrement = True
            colvarPkConfiguaracao.IsNullable = False
            ' LoadByKey and the update performed by Update identify the row through the column
            ' flagged here as primary key.
            colvarPkConfiguaracao.IsPrimaryKey = True
            colvarPkConfiguaracao.IsForeignKey = False
            colvarPkConfiguaracao.IsReadOnly = False
            schema.Columns.Add(colvarPkConfiguaracao)

            Dim colvarNomeEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeEscola.ColumnName = "NomeEscola"
            ' AnsiString is the non-Unicode string type. The 250 limit is the declared length
            ' shared by the descriptive text columns.
            colvarNomeEscola.DataType = DbType.AnsiString
            colvarNomeEscola.MaxLength = 250
            colvarNomeEscola.AutoIncrement = False
            colvarNomeEscola.IsNullable = True
            colvarNomeEscola.IsPrimaryKey = False
            colvarNomeEscola.IsForeignKey = False
            colvarNomeEscola.IsReadOnly = False
            schema.Columns.Add(colvarNomeEscola)

            Dim colvarCodEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodEscola.ColumnName = "CodEscola"
            colvarCodEscola.DataType = DbType.AnsiString
            colvarCodEscola.MaxLength = 250
            colvarCodEscola.AutoIncrement = False
            colvarCodEscola.IsNullable = True
            colvarCodEscola.IsPrimaryKey = False
            colvarCodEscola.IsForeignKey = False
            colvarCodEscola.IsReadOnly = False
            schema.Columns.Add(colvarCodEscola)

            Dim colvarDirector As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDirector.ColumnName = "Director"
            colvarDirector.DataType = DbType.AnsiString
            colvarDirector.MaxLength = 250
            colvarDirector.AutoIncrement = False
            colvarDirector.IsNullable = True
            colvarDirector.IsPrimaryKey = False
            colvarDirector.IsForeignKey = False
            colvarDirector.IsReadOnly = False
            schema.Columns.Add(colvarDirector)

            Dim colvarCoordenadorTecnico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCoordenadorTecnico.ColumnName = "CoordenadorTecnico"
            colvarCoordenadorTecnico.DataType = DbType.AnsiString
            colvarCoordenadorTecnico.MaxLength = 250
            colvarCoordenadorTecnico.AutoIncrement = False
            colvarCoordenadorTecnico.IsNullable = True
            colvarCoordenadorTecnico.IsPrimaryKey = False
            colvarCoordenadorTecnico.IsForeignKey = False
            colvarCoordenadorTecnico.IsReadOnly = False
            schema.Columns.Add(colvarCoordenadorTecnico)

            Dim colvarIndice100 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIndice100.ColumnName = "Indice100"
            ' MaxLength is 0 here, as for every numeric and date column in this table, because
            ' length applies only to strings. The column is nullable, which is why its property
            ' has a HasValue companion.
            colvarIndice100.DataType = DbType.Double
            colvarIndice100.MaxLength = 0
            colvarIndice100.AutoIncrement = False
            colvarIndice100.IsNullable = True
            colvarIndice100.IsPrimaryKey = False
            colvarIndice100.IsForeignKey = False
            colvarIndice100.IsReadOnly = False
            schema.Columns.Add(colvarIndice100)

            Dim colvarFkAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Nullable Int32. It is not flagged as a foreign key, so this schema declares no
            ' relation for it.
            colvarFkAno.ColumnName = "Fk_Ano"
            colvarFkAno.DataType = DbType.Int32
            colvarFkAno.MaxLength = 0
            colvarFkAno.AutoIncrement = False
            colvarFkAno.IsNullable = True
            colvarFkAno.IsPrimaryKey = False
            colvarFkAno.IsForeignKey = False
            colvarFkAno.IsReadOnly = False
            schema.Columns.Add(colvarFkAno)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy are ordinary nullable columns here.
            ' The two By columns allow 50 characters, narrower than the 250 of the descriptive
            ' text columns.
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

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

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarMorada As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarMorada.ColumnName = "Morada"
            ' Uses String, the Unicode type, rather than AnsiString; Morada, Telefone, FAX and
            ' EMail all hold Unicode text up to 250 characters.
            colvarMorada.DataType = DbType.String
            colvarMorada.MaxLength = 250
            colvarMorada.AutoIncrement = False
            colvarMorada.IsNullable = True
            colvarMorada.IsPrimaryKey = False
            colvarMorada.IsForeignKey = False
            colvarMorada.IsReadOnly = False
            schema.Columns.Add(colvarMorada)

            Dim colvarTelefone As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTelefone.ColumnName = "Telefone"
            colvarTelefone.DataType = DbType.String
            colvarTelefone.MaxLength = 250
            colvarTelefone.AutoIncrement = False
            colvarTelefone.IsNullable = True
            colvarTelefone.IsPrimaryKey = False
            colvarTelefone.IsForeignKey = False
            colvarTelefone.IsReadOnly = False
            schema.Columns.Add(colvarTelefone)

            Dim colvarFAX As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFAX.ColumnName = "FAX"
            colvarFAX.DataType = DbType.String
            colvarFAX.MaxLength = 250
            colvarFAX.AutoIncrement = False
            colvarFAX.IsNullable = True
            colvarFAX.IsPrimaryKey = False
            colvarFAX.IsForeignKey = False
            colvarFAX.IsReadOnly = False
            schema.Columns.Add(colvarFAX)

            Dim colvarEMail As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEMail.ColumnName = "EMail"
            colvarEMail.DataType = DbType.String
            colvarEMail.MaxLength = 250
            colvarEMail.AutoIncrement = False
            colvarEMail.IsNullable = True
            colvarEMail.IsPrimaryKey = False
            colvarEMail.IsForeignKey = False
            colvarEMail.IsReadOnly = False
            schema.Columns.Add(colvarEMail)

            Dim colvarCO1 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCO1.ColumnName = "CO1"
            colvarCO1.DataType = DbType.AnsiString
            ' CO1 to CO5 are short codes: two characters each, except CO2, which allows only one.
            colvarCO1.MaxLength = 2
            colvarCO1.AutoIncrement = False
            colvarCO1.IsNullable = True
            colvarCO1.IsPrimaryKey = False
            colvarCO1.IsForeignKey = False
            colvarCO1.IsReadOnly = False
            schema.Columns.Add(colvarCO1)

            Dim colvarCO2 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCO2.ColumnName = "CO2"
            colvarCO2.DataType = DbType.AnsiString
            colvarCO2.MaxLength = 1
            colvarCO2.AutoIncrement = False
            colvarCO2.IsNullable = True
            colvarCO2.IsPrimaryKey = False
            colvarCO2.IsForeignKey = False
            colvarCO2.IsReadOnly = False
            schema.Columns.Add(colvarCO2)

            Dim colvarCO3 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCO3.ColumnName = "CO3"
            colvarCO3.DataType = DbType.AnsiString
            colvarCO3.MaxLength = 2
            colvarCO3.AutoIncrement = False
            colvarCO3.IsNullable = True
            colvarCO3.IsPrimaryKey = False
            colvarCO3.IsForeignKey = False
            colvarCO3.IsReadOnly = False
            schema.Columns.Add(colvarCO3)

            Dim colvarCO4 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCO4.ColumnName = "CO4"
            colvarCO4.DataType = DbType.AnsiString
            colvarCO4.MaxLength = 2
            colvarCO4.AutoIncrement = False
            colvarCO4.IsNullable = True
            colvarCO4.IsPrimaryKey = False
            colvarCO4.IsForeignKey = False
            colvarCO4.IsReadOnly = False
            schema.Columns.Add(colvarCO4)

            Dim colvarCO5 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCO5.ColumnName = "CO5"
            colvarCO5.DataType = DbType.AnsiString
            colvarCO5.MaxLength = 2
            colvarCO5.AutoIncrement = False
            colvarCO5.IsNullable = True
            colvarCO5.IsPrimaryKey = False
            colvarCO5.IsForeignKey = False
            colvarCO5.IsReadOnly = False
            schema.Columns.Add(colvarCO5)

            Dim colvarEPointContab As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEPointContab.ColumnName = "EPointContab"
            colvarEPointContab.DataType = DbType.AnsiString
            ' Uses 255 rather than the 250 used by the other long text columns.
            colvarEPointContab.MaxLength = 255
            colvarEPointContab.AutoIncrement = False
            colvarEPointContab.IsNullable = True
            colvarEPointContab.IsPrimaryKey = False
            colvarEPointContab.IsForeignKey = False
            colvarEPointContab.IsReadOnly = False
            schema.Columns.Add(colvarEPointContab)

            Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoLetivo.ColumnName = "AnoLetivo"
            ' Nullable Int32 like Fk_Ano, with the same zero-default and HasValue pattern in its
            ' properties.
            colvarAnoLetivo.DataType = DbType.Int32
            colvarAnoLetivo.MaxLength = 0
            colvarAnoLetivo.AutoIncrement = False
            colvarAnoLetivo.IsNullable = True
            colvarAnoLetivo.IsPrimaryKey = False
            colvarAnoLetivo.IsForeignKey = False
            colvarAnoLetivo.IsReadOnly = False
            schema.Columns.Add(colvarAnoLetivo)

            Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNIF.ColumnName = "NIF"
            colvarNIF.DataType = DbType.AnsiString
            ' Limited to 15 non-Unicode characters.
            colvarNIF.MaxLength = 15
            colvarNIF.AutoIncrement = False
            colvarNIF.IsNullable = True
            colvarNIF.IsPrimaryKey = False
            colvarNIF.IsForeignKey = False
            colvarNIF.IsReadOnly = False
            schema.Columns.Add(colvarNIF)

            ' The schema is published only after all 23 columns are added, so the index-based
            ' column properties see a complete list. The next statement registers it with the
            ' Inventario provider so queries by table name can find it.
            BaseSchema = schema
            ' add this schema to the provider
            '   so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Configuracao", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a fresh query object over this table. Because it goes through Schema, it works
    ''' before any instance has been created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' Key column. Update sets it so that the saved row is the one with this key.
    ''' </summary>
    <XmlAttribute("Pk_Configuaracao")> _
    Public Property Pk_Configuaracao() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.Pk_Configuaracao)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_Configuaracao, value)
        End Set
    End Property

    ''' <summary>
    ''' String properties need no HasValue companion, because a String can itself hold Nothing.
    ''' </summary>
    <XmlAttribute("NomeEscola")> _
    Public Property NomeEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeEscola)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeEscola, value)
        End Set
    End Property

    <XmlAttribute("CodEscola")> _
    Public Property CodEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodEscola)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodEscola, value)
        End Set
    End Property

    <XmlAttribute("Director")> _
    Public Property Director() As String
        Get
            Return GetColumnValue(Of String)(Columns.Director)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Director, value)
        End Set
    End Property

    <XmlAttribute("CoordenadorTecnico")> _
    Public Property CoordenadorTecnico() As String
        Get
            Return GetColumnValue(Of String)(Columns.CoordenadorTecnico)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CoordenadorTecnico, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the column as a nullable Double and maps null to 0.0, so a stored 0.0 and a null both
    ''' read as 0.0; use Indice100HasValue to tell them apart. The XML serializer also reads this
    ''' getter, so a null is written out as 0.
    ''' </summary>
    <XmlAttribute("Indice100")> _
    Public Property Indice100() As Double
        Get
            Dim tmpValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Indice100)
            Return If(tmpValue.HasValue, tmpValue.Value, 0.0)
        End Get
        Set(ByVal value As Double)
            ' Setting always stores a number. Clearing the column back to null goes only through
            ' Indice100HasValue.
            SetColumnValue(Columns.Indice100, value)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from XML, so serialization carries only the value. The getter reports whether the
    ''' column is non-null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Indice100HasValue() As Boolean
        Get
            ' Reads through a nullable type, so no default substitution happens in this test.
            If GetColumnValue(Of Nullable(Of Double))(Columns.Indice100).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes Nothing, which clears the column. True on a null column writes 0, so
            ' after Indice100HasValue = True on a null row, Indice100 reads 0.0. True on a column
            ' already holding, say, 2.5 leaves it unchanged.
            Dim col = GetColumnValue(Of Nullable(Of Double))(Columns.Indice100)
            If Not value Then
                SetColumnValue(Columns.Indice100, Nothing)
            ElseIf value And Not col.HasValue Then
                SetColumnValue(Columns.Indice100, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_Ano")> _
    Public Property Fk_Ano() As Integer
        Get
            ' Null maps to 0, so a row without Fk_Ano and one with Fk_Ano 0 read the same here;
            ' Fk_AnoHasValue distinguishes them.
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)
            Return If(tmpValue.HasValue, tmpValue.Value, 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Ano, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_AnoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as Indice100HasValue, with 0 as the fill value: False clears to null, and
            ' True fills 0 only when the column is null.
            Dim col = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)
            If Not value Then
                SetColumnValue(Columns.Fk_Ano, Nothing)
            ElseIf value And Not col.HasValue Then
                SetColumnValue(Columns.Fk_Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' Null maps to 1 January 1900, the same date the HasValue setter writes. A null
            ' CreatedOn and a real 1900-01-01 therefore read identically, so check
            ' CreatedOnHasValue when the difference matters.
            Return If(tmpValue.HasValue, tmpValue.Value, New DateTime(1900, 1, 1))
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
            ' False clears the column to null. True on a null column stores 1 January 1900, a real
            ' date that is then saved like any other.
            Dim col = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not col.HasValue Then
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
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Uses the same 1900-01-01 mapping for null as CreatedOn.
            Return If(tmpValue.HasValue, tmpValue.Value, New DateTime(1900, 1, 1))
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
            ' Mirrors CreatedOnHasValue: False nulls the column, and True fills 1900-01-01 only
            ' when it is null.
            Dim col = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not col.HasValue Then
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

    <XmlAttribute("Morada")> _
    Public Property Morada() As String
        Get
            Return GetColumnValue(Of String)(Columns.Morada)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Morada, value)
        End Set
    End Property

    <XmlAttribute("Telefone")> _
    Public Property Telefone() As String
        Get
            Return GetColumnValue(Of String)(Columns.Telefone)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Telefone, value)
        End Set
    End Property

    <XmlAttribute("FAX")> _
    Public Property FAX() As String
        Get
            Return GetColumnValue(Of String)(Columns.FAX)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.FAX, value)
        End Set
    End Property

    <XmlAttribute("EMail")> _
    Public Property EMail() As String
        Get
            Return GetColumnValue(Of String)(Columns.EMail)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EMail, value)
        End Set
    End Property

    ''' <summary>
    ''' The schema length is 2 for CO1, CO3, CO4 and CO5 and 1 for CO2. This property passes the
    ''' value through without looking at its length.
    ''' </summary>
    <XmlAttribute("CO1")> _
    Public Property CO1() As String
        Get
            Return GetColumnValue(Of String)(Columns.CO1)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CO1, value)
        End Set
    End Property

    <XmlAttribute("CO2")> _
    Public Property CO2() As String
        Get
            Return GetColumnValue(Of String)(Columns.CO2)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CO2, value)
        End Set
    End Property

    <XmlAttribute("CO3")> _
    Public Property CO3() As String
        Get
            Return GetColumnValue(Of String)(Columns.CO3)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CO3, value)
        End Set
    End Property

    <XmlAttribute("CO4")> _
    Public Property CO4() As String
        Get
            Return GetColumnValue(Of String)(Columns.CO4)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CO4, value)
        End Set
    End Property

    <XmlAttribute("CO5")> _
    Public Property CO5() As String
        Get
            Return GetColumnValue(Of String)(Columns.CO5)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CO5, value)
        End Set
    End Property

    <XmlAttribute("EPointContab")> _
    Public Property EPointContab() As String
        Get
            Return GetColumnValue(Of String)(Columns.EPointContab)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EPointContab, value)
        End Set
    End Property

    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo() As Integer
        Get
            ' Null maps to 0, as with Fk_Ano.
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
            Return If(tmpValue.HasValue, tmpValue.Value, 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoLetivo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoLetivoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same clear-or-fill rule as Fk_AnoHasValue, filling 0.
            Dim col = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
            If Not value Then
                SetColumnValue(Columns.AnoLetivo, Nothing)
            ElseIf value And Not col.HasValue Then
                SetColumnValue(Columns.AnoLetivo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string column, limited by the schema to 15 characters.
    ''' </summary>
    <XmlAttribute("NIF")> _
    Public Property NIF() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIF)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIF, value)
        End Set
    End Property

#End Region

#Region "Inserts and Updates"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varNomeEscola As String, ByVal varCodEscola As String, ByVal varDirector As String, ByVal varCoordenadorTecnico As String, ByVal varIndice100 As Double, ByVal varFk_Ano As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varMorada As String, ByVal varTelefone As String, ByVal varFAX As String, ByVal varEMail As String, ByVal varCO1 As String, ByVal varCO2 As String, ByVal varCO3 As String, ByVal varCO4 As String, ByVal varCO5 As String, ByVal varEPointContab As String, ByVal varAnoLetivo As Integer, ByVal varNIF As String)
        ' The parameterless constructor marks the item new, so the Save below inserts. The key is
        ' never set here because the database generates it.
        Dim item As New I_Configuracao()

        item.NomeEscola = varNomeEscola

        item.CodEscola = varCodEscola

        item.Director = varDirector

        item.CoordenadorTecnico = varCoordenadorTecnico

        ' The value-type parameters mean Insert always stores a number or date for Indice100,
        ' Fk_Ano, CreatedOn, ModifiedOn and AnoLetivo. A null can't be inserted for them through
        ' this method.
        item.Indice100 = varIndice100

        item.Fk_Ano = varFk_Ano

        ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy are taken from the caller exactly as
        ' given.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Morada = varMorada

        item.Telefone = varTelefone

        item.FAX = varFAX

        item.EMail = varEMail

        item.CO1 = varCO1

        item.CO2 = varCO2

        item.CO3 = varCO3

        item.CO4 = varCO4

        item.CO5 = varCO5

        item.EPointContab = varEPointContab

        item.AnoLetivo = varAnoLetivo

        item.NIF = varNIF

        ' Under ASP.NET the name comes from the request's user, otherwise from the thread's
        ' principal, so Insert also runs from non-web code. The chosen name is passed to Save as
        ' the acting user.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_Configuaracao As Integer, ByVal varNomeEscola As String, ByVal varCodEscola As String, ByVal varDirector As String, ByVal varCoordenadorTecnico As String, ByVal varIndice100 As Double, ByVal varFk_Ano As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varMorada As String, ByVal varTelefone As String, ByVal varFAX As String, ByVal varEMail As String, ByVal varCO1 As String, ByVal varCO2 As String, ByVal varCO3 As String, ByVal varCO4 As String, ByVal varCO5 As String, ByVal varEPointContab As String, ByVal varAnoLetivo As Integer, ByVal varNIF As String)
        ' Builds an unloaded instance instead of reading the row, so every column is overwritten
        ' with the arguments. A caller that wants to keep a value must pass the current one back
        ' in.
        Dim item As New I_Configuracao()
        ' The key picks which row the update writes to.
        item.Pk_Configuaracao = varPk_Configuaracao

        item.NomeEscola = varNomeEscola

        item.CodEscola = varCodEscola

        item.Director = varDirector

        item.CoordenadorTecnico = varCoordenadorTecnico

        item.Indice100 = varIndice100

        item.Fk_Ano = varFk_Ano

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Morada = varMorada

        item.Telefone = varTelefone

        item.FAX = varFAX

        item.EMail = varEMail

        item.CO1 = varCO1

        item.CO2 = varCO2

        item.CO3 = varCO3

        item.CO4 = varCO4

        item.CO5 = varCO5

        item.EPointContab = varEPointContab

        item.AnoLetivo = varAnoLetivo

        item.NIF = varNIF

        ' Clears the new flag set by the constructor, so Save updates the row with the given key
        ' instead of inserting a second one.
        item.IsNew = False
        ' Same choice of user name as in Insert.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Index-based lookup: index 0 is right only while Pk_Configuaracao is the first column added
    ''' in GetTableSchema. Inserting or reordering columns there shifts every one of these
    ''' properties.
    ''' </summary>
    Public Shared ReadOnly Property Pk_ConfiguaracaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CodEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DirectorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CoordenadorTecnicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property Indice100Column() As TableSchema.TableColumn
        Get
            ' Index 5 is the sixth Add, Indice100. Each later property follows the same count.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property MoradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property TelefoneColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property FAXColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property EMailColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property CO1Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CO2Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property CO3Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property CO4Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property CO5Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property EPointContabColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
        Get
            ' Index 22 is the last of the 23 columns, NIF.
            Return Schema.Columns(22)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds shared string constants naming each column. The properties use them, and LoadByParam
    ''' callers can too, so each name is spelled in one place.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A VB structure needs at least one instance member, and shared fields do not count, so
        ''' this field exists to make the declaration valid.
        ''' </summary>
        Public Reserved As Integer
        ''' <summary>
        ''' Each value must match the ColumnName string in GetTableSchema exactly, including
        ''' Pk_Configuaracao as written.
        ''' </summary>
        Public Shared Pk_Configuaracao As String = "Pk_Configuaracao"
        Public Shared NomeEscola As String = "NomeEscola"
        Public Shared CodEscola As String = "CodEscola"
        Public Shared Director As String = "Director"
        Public Shared CoordenadorTecnico As String = "CoordenadorTecnico"
        Public Shared Indice100 As String = "Indice100"
        Public Shared Fk_Ano As String = "Fk_Ano"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Morada As String = "Morada"
        Public Shared Telefone As String = "Telefone"
        Public Shared FAX As String = "FAX"
        Public Shared EMail As String = "EMail"
        Public Shared CO1 As String = "CO1"
        Public Shared CO2 As String = "CO2"
        Public Shared CO3 As String = "CO3"
        Public Shared CO4 As String = "CO4"
        Public Shared CO5 As String = "CO5"
        Public Shared EPointContab As String = "EPointContab"
        Public Shared AnoLetivo As String = "AnoLetivo"
        Public Shared NIF As String = "NIF"
    End Structure
#End Region
End Class
End Namespace
