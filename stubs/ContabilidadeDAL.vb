' Stands in for ContabilidadeDAL, the accounting module's data layer (not served): only the members
' that src/ calls. Its tables live in the accounting database (provider and connection string
' "BD_Inovar_Apoio"), which here is the SQL Server stand-in.
Imports SubSonic
Imports InovarMais.Core

Namespace ContabilidadeDAL.DALContab

    ''' <summary>
    ''' Declares record classes for a few accounting tables on the "BD_Inovar_Apoio" provider, plus
    ''' the DTOs and the classification service that callers read. Each record class builds its
    ''' schema once through SetSQLProps and the AddColumn helpers. AddColumn makes only the key
    ''' column auto-increment, non-nullable and primary, and every other column nullable.
    ''' D_ContasPOC adds AnoCivil after the thirteen shared account columns, which is why
    ''' AnoCivilColumn reads index 13. The service fetches rows with SQL.Q, ordered by the three
    ''' parts, and nests them by first part and then second part, with NULL parts read as empty
    ''' keys.
    ''' </summary>
    Friend Module SchemaColumns
        ''' <summary>Adds one column to a record class's schema, as the generated classes do.</summary>
        Friend Sub AddColumn(tbl As TableSchema.Table, name As String, type As DbType, maxLength As Integer, Optional isKey As Boolean = False)
            Dim col As New TableSchema.TableColumn(tbl)
            col.ColumnName = name
            col.DataType = type
            col.MaxLength = maxLength
            col.AutoIncrement = isKey
            col.IsNullable = Not isKey
            col.IsPrimaryKey = isKey
            col.IsForeignKey = False
            col.IsReadOnly = False
            tbl.Columns.Add(col)
        End Sub

        ''' <summary>The columns that the chart of accounts and its legacy table share.</summary>
        Friend Sub AddAccountColumns(tbl As TableSchema.Table)
            AddColumn(tbl, "PK_ContaPOC", DbType.Int32, 0, True)
            AddColumn(tbl, "FK_Escola", DbType.Int32, 0)
            AddColumn(tbl, "Deleted", DbType.Boolean, 0)
            AddColumn(tbl, "CodigoConta", DbType.String, 50)
            AddColumn(tbl, "Descricao", DbType.String, 255)
            AddColumn(tbl, "Ativa", DbType.Boolean, 0)
            AddColumn(tbl, "Classificacao", DbType.String, 50)
            AddColumn(tbl, "ClassificacaoAA", DbType.String, 50)
            AddColumn(tbl, "VidaUtilInventario", DbType.Double, 0)
            AddColumn(tbl, "TipoContaReceitaDespesa", DbType.String, 50)
            AddColumn(tbl, "BLC_DR1", DbType.String, 50)
            AddColumn(tbl, "BLC_DR2", DbType.String, 50)
            AddColumn(tbl, "SinalNegativo", DbType.Boolean, 0)
        End Sub
    End Module

    ''' <summary>The accounting chart of accounts (one row per school, year and account).</summary>
    <Serializable()>
    Public Class D_ContasPOC
        Inherits ActiveRecord(Of D_ContasPOC)

        Public Sub New()
            SetSQLProps()
            SetDefaults()
            MarkNew()
        End Sub

        Protected Shared Sub SetSQLProps()
            If Not IsSchemaInitialized Then
                Dim tbl As New TableSchema.Table("D_ContasPOC", TableType.Table, DataService.GetInstance("BD_Inovar_Apoio"))
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"
                AddAccountColumns(tbl)
                AddColumn(tbl, "AnoCivil", DbType.Int32, 0)
                BaseSchema = tbl
                DataService.Providers("BD_Inovar_Apoio").AddSchema("D_ContasPOC", tbl)
            End If
        End Sub

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared Deleted As String = "Deleted"
            Public Shared CodigoConta As String = "CodigoConta"
            Public Shared VidaUtilInventario As String = "VidaUtilInventario"
        End Structure

        Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property
    End Class

    ''' <summary>The chart of accounts of the years up to 2016, with D_ContasPOC's column names and
    ''' no year.</summary>
    <Serializable()>
    Public Class D_ContasPOC_Antiga_V4
        Inherits ActiveRecord(Of D_ContasPOC_Antiga_V4)

        Public Sub New()
            SetSQLProps()
            SetDefaults()
            MarkNew()
        End Sub

        Protected Shared Sub SetSQLProps()
            If Not IsSchemaInitialized Then
                Dim tbl As New TableSchema.Table("D_ContasPOC_Antiga_V4", TableType.Table, DataService.GetInstance("BD_Inovar_Apoio"))
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"
                AddAccountColumns(tbl)
                BaseSchema = tbl
                DataService.Providers("BD_Inovar_Apoio").AddSchema("D_ContasPOC_Antiga_V4", tbl)
            End If
        End Sub

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property
    End Class

    ''' <summary>A charge of the accounting module; building one by key is the callers' test that
    ''' the accounting database is there.</summary>
    <Serializable()>
    Public Class M_Encargo
        Inherits ActiveRecord(Of M_Encargo)

        Public Sub New()
            SetSQLProps()
            SetDefaults()
            MarkNew()
        End Sub

        ''' <summary>Loads that charge; a missing row leaves the record new.</summary>
        Public Sub New(ByVal keyID As Integer)
            SetSQLProps()
            SetDefaults()
            LoadByKey(keyID)
        End Sub

        Protected Shared Sub SetSQLProps()
            If Not IsSchemaInitialized Then
                Dim tbl As New TableSchema.Table("M_Encargo", TableType.Table, DataService.GetInstance("BD_Inovar_Apoio"))
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"
                AddColumn(tbl, "PK_Encargo", DbType.Int32, 0, True)
                AddColumn(tbl, "Descricao", DbType.String, 255)
                BaseSchema = tbl
                DataService.Providers("BD_Inovar_Apoio").AddSchema("M_Encargo", tbl)
            End If
        End Sub

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property
    End Class

    ''' <summary>The economic classifications of a school's year, in three parts.</summary>
    <Serializable()>
    Public Class D_ClassificacaoEconomica
        Inherits ActiveRecord(Of D_ClassificacaoEconomica)

        Public Sub New()
            SetSQLProps()
            SetDefaults()
            MarkNew()
        End Sub

        Protected Shared Sub SetSQLProps()
            If Not IsSchemaInitialized Then
                Dim tbl As New TableSchema.Table("D_ClassificacaoEconomica", TableType.Table, DataService.GetInstance("BD_Inovar_Apoio"))
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"
                AddColumn(tbl, "PK_ClassificacaoEconomica", DbType.Int32, 0, True)
                AddColumn(tbl, "FK_Escola", DbType.Int32, 0)
                AddColumn(tbl, "AnoCivil", DbType.Int32, 0)
                AddColumn(tbl, "Classif_1Parte", DbType.String, 50)
                AddColumn(tbl, "Classif_2Parte", DbType.String, 50)
                AddColumn(tbl, "Classif_3Parte", DbType.String, 50)
                AddColumn(tbl, "Classificacao_Economica", DbType.String, 50)
                AddColumn(tbl, "Classif_Descricao", DbType.String, 255)
                BaseSchema = tbl
                DataService.Providers("BD_Inovar_Apoio").AddSchema("D_ClassificacaoEconomica", tbl)
            End If
        End Sub

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property
    End Class

End Namespace

Namespace ContabilidadeDAL.DALDTOs

    ''' <summary>One account of the chart of accounts, as ContabilidadeService.GetContas reads it.</summary>
    Public Class DTOContas
        Public _IdConta As Integer
        Public _CodigoConta As String
        Public _Descricao As String
        Public _ContaAtiva As Boolean
        Public _Deleted As Boolean
        Public _Classificacao As String
        Public _ClassificacaoAA As String
        Public _SN As String
        Public _TipoInventario As String
        Public _VidaUtilInventario As Double
        Public _TipoContaReceitaDespesa As String
        Public _QDR1 As String
        Public _QDR2 As String
        Public _SinalNegativo As Boolean

        Public Sub New(idConta As Integer, codigoConta As String, descricao As String, ativa As Boolean, deleted As Boolean,
                       classificacao As String, classificacaoAA As String, sn As String, tipoInventario As String,
                       vidaUtilInventario As Double, tipoContaReceitaDespesa As String, qdr1 As String, qdr2 As String,
                       sinalNegativo As Boolean)
            _IdConta = idConta
            _CodigoConta = codigoConta
            _Descricao = descricao
            _ContaAtiva = ativa
            _Deleted = deleted
            _Classificacao = classificacao
            _ClassificacaoAA = classificacaoAA
            _SN = sn
            _TipoInventario = tipoInventario
            _VidaUtilInventario = vidaUtilInventario
            _TipoContaReceitaDespesa = tipoContaReceitaDespesa
            _QDR1 = qdr1
            _QDR2 = qdr2
            _SinalNegativo = sinalNegativo
        End Sub
    End Class

    Public Class DTOClassificacaoEconomica
        Public Property Classif_1Parte As String
        Public Property Classif_2Parte As String
        Public Property Classif_3Parte As String
        Public Property Classificacao_Economica As String
        Public Property Classif_Descricao As String
    End Class

End Namespace

Namespace ContabilidadeDAL.DAL

    Public Class ClassificacaoEconomicaService

        ''' <summary>
        ''' The school's classifications for that year: first part, then second part, then the
        ''' entries under both, in code order.
        ''' </summary>
        Public Function GetClassificacoesEconomicas(idEscola As Integer, ano As Integer) As Dictionary(Of String, Dictionary(Of String, List(Of DALDTOs.DTOClassificacaoEconomica)))
            Dim result As New Dictionary(Of String, Dictionary(Of String, List(Of DALDTOs.DTOClassificacaoEconomica)))
            Dim dt As DataTable = SQL.Q(SQL.BDs.BD_Inovar_Apoio,
                "SELECT Classif_1Parte, Classif_2Parte, Classif_3Parte, Classificacao_Economica, Classif_Descricao " &
                "FROM D_ClassificacaoEconomica WHERE FK_Escola = " & CInt(idEscola) & " AND AnoCivil = " & CInt(ano) & " " &
                "ORDER BY Classif_1Parte, Classif_2Parte, Classif_3Parte")
            For Each dr As DataRow In dt.Rows
                Dim item As New DALDTOs.DTOClassificacaoEconomica With {
                    .Classif_1Parte = Text(dr, "Classif_1Parte"),
                    .Classif_2Parte = Text(dr, "Classif_2Parte"),
                    .Classif_3Parte = Text(dr, "Classif_3Parte"),
                    .Classificacao_Economica = Text(dr, "Classificacao_Economica"),
                    .Classif_Descricao = Text(dr, "Classif_Descricao")}
                If Not result.ContainsKey(item.Classif_1Parte) Then
                    result.Add(item.Classif_1Parte, New Dictionary(Of String, List(Of DALDTOs.DTOClassificacaoEconomica)))
                End If
                Dim segundas = result(item.Classif_1Parte)
                If Not segundas.ContainsKey(item.Classif_2Parte) Then
                    segundas.Add(item.Classif_2Parte, New List(Of DALDTOs.DTOClassificacaoEconomica))
                End If
                segundas(item.Classif_2Parte).Add(item)
            Next
            Return result
        End Function

        Private Shared Function Text(dr As DataRow, column As String) As String
            Return If(IsDBNull(dr(column)), "", CStr(dr(column)))
        End Function

    End Class

End Namespace
