' Brings a school's inventory database up to a fixed schema and records which update steps have
' run for that school. FazActualizacoes first makes sure D_Versao exists, reads the school's
' highest recorded version through DaVersaoBD and DaVersaoBaseDados, and stops if it already
' reaches 2010012. Otherwise it runs the single step whose date equals the one passed in, then
' stores that step's version with GravaVersao. The steps create tables through CriaTabela, add
' columns guarded by VerificaExisteCampoTabela, and seed lookup rows, all sent through ExecuteSQL
' and GetDataSet on the Inventario connection. Table-creation errors go to the Windows event log
' and into a shared list that FazActualizacoes returns.
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web
Imports SubSonic
Imports System.Net.Mail
Imports System.Text.Encoding
Imports InovarMais.Core
Imports InovarMais.Core.Extensions.Data

Namespace DAL

    ''' <summary>
    ''' GravaVersao and DaVersaoBD both use fkEscola, which only FazActualizacoes sets, so before
    ''' that call they read and write rows for school 0. Each instance also caches the version it
    ''' first reads, so results depend on the order in which these methods are called.
    ''' </summary>
    Public Class ActualizacoesService
        ''' <summary>
        ''' The connection string of the SubSonic "Inventario" provider, for ExecuteSQL and GetDataSet.
        ''' </summary>
        Private InventarioConnectionString As String = SubSonic.DataService.GetInstance("Inventario").DefaultConnectionString
        ''' <summary>
        ''' School id that filters and tags every D_Versao row read or written by this instance; it
        ''' stays 0 until FazActualizacoes assigns it.
        ''' </summary>
        Private fkEscola As Integer

        ''' <summary>
        ''' Step dates in the order FazActualizacoes tests them: the item at index i selects case i
        ''' there. Only the constructor fills it.
        ''' </summary>
        Private _Datas As New List(Of Date)
        ''' <summary>
        ''' Returns the same list instance, not a copy, so a caller that changes it also changes the
        ''' dates FazActualizacoes matches against.
        ''' </summary>
        Public ReadOnly Property Datas() As List(Of Date)
            Get
                Return _Datas
            End Get
        End Property

        ''' <summary>
        ''' Cached version in integer form, such as 2010012; a value of 0 means not yet read.
        ''' </summary>
        Private _VersaoBaseDados As Integer
        Public ReadOnly Property VersaoBaseDados() As Integer
            Get
                Return _VersaoBaseDados
            End Get
        End Property

        ''' <summary>
        ''' An Integer compared with Nothing is compared with 0, so a stored version of 0 counts as
        ''' not loaded and the database is queried again on every call. A non-zero value stays
        ''' cached for the life of the instance, even after GravaVersao writes a newer version or
        ''' fkEscola changes to another school.
        ''' </summary>
        Private Function DaVersaoBD() As Integer
            If VersaoBaseDados = Nothing Then
                _VersaoBaseDados = DaVersaoBaseDados(fkEscola)
            End If
            Return _VersaoBaseDados
        End Function

        ''' <summary>
        ''' Registers twelve step dates. The position of each date, not its place in time, decides
        ''' which step it triggers: the item at index 5 is earlier in time than the one at index 4,
        ''' yet it still maps to version 2010.006.
        ''' </summary>
        Public Sub New()
            _Datas.Add(New Date(2010, 1, 1, 0, 0, 0))
            _Datas.Add(New Date(2010, 7, 22, 12, 14, 0))
            _Datas.Add(New Date(2010, 7, 26, 11, 3, 0))
            _Datas.Add(New Date(2010, 7, 29, 12, 14, 0))
            _Datas.Add(New Date(2010, 12, 30, 10, 52, 0))
            _Datas.Add(New Date(2010, 10, 25, 11, 32, 0))
            _Datas.Add(New Date(2012, 5, 25, 18, 0, 0))
            _Datas.Add(New Date(2012, 5, 30, 14, 0, 0))
            _Datas.Add(New Date(2013, 5, 28, 18, 30, 0))
            _Datas.Add(New Date(2013, 10, 31, 19, 0, 0))
            _Datas.Add(New Date(2013, 1, 25, 19, 0, 0))
            _Datas.Add(New Date(2013, 12, 2, 20, 0, 0))
        End Sub

        ''' <summary>
        ''' Shared by every instance of the class, so calls on different instances reset and append
        ''' to the same list. FazActualizacoes replaces it with a new list at the start of each
        ''' call, and EscreveLogErro appends to whichever list is current.
        ''' </summary>
        Private Shared ListaErrosActualizacaoWeb As New List(Of String)

        ''' <summary>
        ''' Runs at most one update step per call, chosen by an exact match of data against Datas,
        ''' and returns the errors logged during that call. A date that matches none of the entries
        ''' runs nothing and returns an empty list.
        ''' </summary>
        Public Function FazActualizacoes(ByVal IDEscola As Integer, ByVal data As DateTime) As List(Of String)
            ' A new list rather than Clear, so a list returned by an earlier call keeps its
            ' entries.
            ListaErrosActualizacaoWeb = New List(Of String)
            ' Must be set before DaVersaoBD and GravaVersao run, since both filter D_Versao by
            ' this id.
            fkEscola = IDEscola

            '' Adicionar a D_Versao
            CriaTabela("D_Versao")

            ' D_Versao is created just above, before DaVersaoBD queries it; without that table the
            ' version query would throw. This text is the version of the last step in the Select
            ' below.
            Dim VersaoBD = "2010.012"
            ' Removing the dot gives 2010012, the same integer form DaVersaoBaseDados builds with
            ' REPLACE and CAST, so the two values compare directly.
            Dim vBD As Integer = CInt(VersaoBD.Replace(".", ""))
            Dim versao = DaVersaoBD()

            ' Once the school has recorded 2010.012, or any version whose digits form a larger
            ' number, no step runs at all, even for a date whose own step was never recorded. For
            ' example a stored 2010012 against vBD 2010012 returns here.
            If vBD <= versao Then
                ' Não mostra alertas de que a base de dados está desactualizada
                Return ListaErrosActualizacaoWeb
            End If

            ' Select Case compares whole Date values, so the time of day must match too: the right
            ' day with a different time runs nothing. Only the first matching case runs.
            Select Case data
                Case _Datas(0)
                    ' Each step runs before its version is recorded. If the step throws out of
                    ' ExecuteSQL or GetDataSet, GravaVersao is not reached and the exception
                    ' leaves FazActualizacoes.
                    Actualizacao_2010_01()
                    GravaVersao("2010.001")
                Case _Datas(1)
                    Actualizacao_2010_02()
                    GravaVersao("2010.002")
                Case _Datas(2)
                    Actualizacao_2010_03()
                    GravaVersao("2010.003")
                Case _Datas(3)
                    Actualizacao_2010_04()
                    GravaVersao("2010.004")
                Case _Datas(4)
                    Actualizacao_2010_05()
                    GravaVersao("2010.005")
                Case _Datas(5)
                    ' Cases 5 to 8, 10 and 11 run no schema step and only record their version
                    ' number.
                    GravaVersao("2010.006")
                Case _Datas(6)
                    GravaVersao("2010.007")
                Case _Datas(7)
                    GravaVersao("2010.008")
                Case _Datas(8)
                    GravaVersao("2010.009")
                Case _Datas(9)
                    Actualizacao_2010_10()
                    GravaVersao("2010.010")
                Case _Datas(10)
                    GravaVersao("2010.011")
                Case _Datas(11)
                    GravaVersao("2010.012")
            End Select

            Return ListaErrosActualizacaoWeb

        End Function

        ''' <summary>
        ''' Left-pads a non-negative number to three digits, the width of the part after the dot in
        ''' versions such as "2010.012": 5 gives "005", 42 gives "042", and 123 or more is returned
        ''' unchanged.
        ''' </summary>
        Private Function ConstroiMinor(ByVal Valor As Integer) As String
            Select Case CStr(Valor).Length
                Case 1
                    Return "00" & Valor
                Case 2
                    Return "0" & Valor
                Case Else
                    Return Valor.ToString
            End Select
        End Function

        ''' <summary>
        ''' Creates the base tables through CriaTabela, which skips tables that exist and logs
        ''' instead of throwing on failure, so errors here do not keep GravaVersao from running.
        ''' I_ClassificacaoInventario is requested twice; the second call finds the table present
        ''' and returns at once.
        ''' </summary>
        Private Sub Actualizacao_2010_01()
            ' CriaTabela has no case for "Versao", so unless such a table already exists this call
            ' only runs the existence check and then no statement.
            CriaTabela("Versao")

            '' Adicionar a I_Ano
            CriaTabela("I_Ano")

            '' Adicionar a I_AnoLog
            CriaTabela("I_AnoLog")

            '' Adicionar a I_Configuracao
            CriaTabela("I_Configuracao")

            '' Adicionar a I_ClassificacaoInventario
            CriaTabela("I_ClassificacaoInventario")

            '' Adicionar a I_ClassificacaoInventario
            CriaTabela("I_ClassificacaoInventario")

            '' Adicionar a I_CodAbate
            CriaTabela("I_CodAbate")

            '' Adicionar a I_CodAlteracao
            CriaTabela("I_CodAlteracao")

            '' Adicionar a I_CodAquisicao
            CriaTabela("I_CodAquisicao")

            '' Adicionar a I_Actividade
            CriaTabela("I_Actividade")

            '' Adicionar a I_Fornecedor
            CriaTabela("I_Fornecedor")

            '' Adicionar a I_Inventario
            CriaTabela("I_Inventario")

            '' Adicionar a I_Local
            CriaTabela("I_Local")

            '' Adicionar a I_Responsavel
            CriaTabela("I_Responsavel")

            '' Adicionar a I_InventarioAbate
            CriaTabela("I_InventarioAbate")

            '' Adicionar a I_InventarioAlteracao
            CriaTabela("I_InventarioAlteracao")

            '' Adicionar a I_InventarioAquisicao
            CriaTabela("I_InventarioAquisicao")

            '' Adicionar a I_TipoDespesaAquisicao
            CriaTabela("I_TipoDespesaAquisicao")

        End Sub

        ''' <summary>
        ''' Adds the document table and the amortisation table; both checks make the step repeatable
        ''' on a database that already has them.
        ''' </summary>
        Private Sub Actualizacao_2010_02()

            '' Adicionar a I_Documento
            If Not VerificaExisteTabela("I_Documento") Then
                ' Built here instead of in CriaTabela, so a failure is not caught or logged: the
                ' exception propagates and this step's version is not recorded.
                Dim sql = "CREATE TABLE [dbo].[I_Documento]([Pk_Documento] [int] IDENTITY(1,1) NOT NULL, [Fk_SubParteInventario] [int] NULL, [SubParteInventario] [nvarchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Documento] [image] NULL, [NomeDocumento] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_Documento] PRIMARY KEY CLUSTERED ([Pk_Documento] ASC) ON [PRIMARY]) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

            '' Adicionar a I_AmortizacaoInventario
            CriaTabela("I_AmortizacaoInventario")
        End Sub

        ''' <summary>
        ''' Seeds five lookup tables, each only when it has no rows at all, so a table holding even
        ''' one row is left untouched. Rows carry explicit keys under IDENTITY_INSERT, so the keys
        ''' are the listed numbers rather than whatever the identity would assign.
        ''' </summary>
        Private Sub Actualizacao_2010_03()
            Dim sql As String

            '' Adicionar a I_CodAbate
            sql = "SELECT * FROM I_CodAbate"
            ' The query only serves to count rows. The tables come from Actualizacao_2010_01; if
            ' one is missing, GetDataSet throws and the whole step stops.
            Dim data As DataTable = UtilService.GetDataSet(InventarioConnectionString, sql).Tables(0)
            If data.Rows.Count = 0 Then
                ' SQL Server allows IDENTITY_INSERT ON for one table at a time per session, so
                ' each batch turns it on, inserts and turns it off again within a single
                ' ExecuteSQL command.
                sql = "SET IDENTITY_INSERT [dbo].[I_CodAbate] ON "
                ' CreatedOn is sent as a yyyyMMdd string, a form SQL Server reads as a date
                ' regardless of its language settings.
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (1, N'01', N'Alienação a título oneroso', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (2, N'02', N'Alienação a título gratuito', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (3, N'03', N'Furto/roubo', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (4, N'04', N'Destruição ou demolição', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (5, N'05', N'Transferência, troca ou permuta', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (6, N'06', N'Devoluções ou reversão', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (7, N'07', N'Sinistro e incêndio', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (8, N'08', N'Outros', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= " SET IDENTITY_INSERT [dbo].[I_CodAbate] OFF"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

            '' Adicionar a I_CodAlteracao
            sql = "SELECT * FROM I_CodAlteracao"
            Dim data1 As DataTable = UtilService.GetDataSet(InventarioConnectionString, sql).Tables(0)
            If data1.Rows.Count = 0 Then
                sql = "SET IDENTITY_INSERT [dbo].[I_CodAlteracao] ON "
                sql &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (1, N'AV', N'Acréscimo de vida útil', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (2, N'GR', N'Acréscimo de valor com ou sem acréscimo de vida útil, por força de grandes reparações ou beneficiações', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (3, N'DE', N'Desvalorização excepcional por razões de obsolescência, deterioração, etc', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (4, N'VE', N'Valorização excepcional, por razões de mercado', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= " SET IDENTITY_INSERT [dbo].[I_CodAlteracao] OFF"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

            '' Adicionar a I_CodAquisicao
            sql = "SELECT * FROM I_CodAquisicao"
            Dim data2 As DataTable = UtilService.GetDataSet(InventarioConnectionString, sql).Tables(0)
            If data2.Rows.Count = 0 Then
                sql = "SET IDENTITY_INSERT [dbo].[I_CodAquisicao] ON "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (1, N'01', N'Aquisição compra', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (2, N'02', N'Aquisição por cessão a título definitivo', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (3, N'03', N'Aquisição de transferênsia, troca ou permuta', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (4, N'04', N'Aquisição de expropriação', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (5, N'05', N'Aquisição por doações, herança, legados ou perdido a favor do Estado', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (6, N'06', N'Aquisição por dação em cumprimento', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (7, N'07', N'Locação', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (8, N'08', N'Aquisição por reversão', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) VALUES (9, N'09', N'Outros', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "SET IDENTITY_INSERT [dbo].[I_CodAquisicao] OFF"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

            '' Adicionar a I_Actividade
            sql = "SELECT * FROM I_Actividade"
            Dim data3 As DataTable = UtilService.GetDataSet(InventarioConnectionString, sql).Tables(0)
            If data3.Rows.Count = 0 Then
                sql = "SET IDENTITY_INSERT [dbo].[I_Actividade] ON "
                ' Actividade holds the plain numbers 191 to 199, stored under keys 1 to 9.
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (1, 191, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (2, 192, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (3, 193, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (4, 194, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (5, 195, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (6, 196, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (7, 197, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (8, 198, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) VALUES (9, 199, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= " SET IDENTITY_INSERT [dbo].[I_Actividade] OFF"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

            '' Adicionar a I_TipoDespesaAquisicao
            sql = "SELECT * FROM I_TipoDespesaAquisicao"
            Dim data4 As DataTable = UtilService.GetDataSet(InventarioConnectionString, sql).Tables(0)
            If data4.Rows.Count = 0 Then
                sql = "SET IDENTITY_INSERT [dbo].[I_TipoDespesaAquisicao] ON "
                sql &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) VALUES (1, N'Custo Aquisição', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) VALUES (2, N'Custo Produção', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) VALUES (3, N'Justo Valor', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) VALUES (4, N'Despesas Incluidas', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
                sql &= " SET IDENTITY_INSERT [dbo].[I_TipoDespesaAquisicao] OFF"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

        End Sub

        ''' <summary>
        ''' Only Morada is checked: if it exists, all four columns are taken as present and nothing
        ''' is added. A table made by CriaTabela already has all four, so this only changes tables
        ''' created without them. If the column query itself fails, VerificaExisteCampoTabela
        ''' returns True and the step also exits.
        ''' </summary>
        Private Sub Actualizacao_2010_04()
            '' Adicionar à classe I_Configuracao o nome da escola
            If VerificaExisteCampoTabela("I_Configuracao", "Morada") Then
                Exit Sub
            End If

            ' The four ALTERs go in one batch; a failure raises out of ExecuteSQL and stops the
            ' step before its version is recorded.
            Dim sql = "ALTER TABLE I_Configuracao ADD Morada nvarchar(250) "
            sql &= "ALTER TABLE I_Configuracao ADD Telefone nvarchar(250) "
            sql &= "ALTER TABLE I_Configuracao ADD FAX nvarchar(250) "
            sql &= "ALTER TABLE I_Configuracao ADD EMail nvarchar(250)"
            ExecuteSQL(InventarioConnectionString, sql)
        End Sub

        ''' <summary>
        ''' Recomputes VidaUtil as 100 divided by the rate, rounded with Math.Round, which rounds
        ''' halves to even: a rate of 12.5 gives 8, 33.33 gives 3, and 40 gives 2.5, rounded to 2.
        ''' All updates for one table are joined with semicolons and sent as one batch.
        ''' </summary>
        Private Sub Actualizacao_2010_05()

            '' Vai actualizar a vida útil das tabelas I_ClassificacaoInventario e I_AmortizacaoInventario, 
            '' para que tenham valores inteiros
            Dim sql As String
            Dim data As DataTable
            sql = "SELECT * FROM I_ClassificacaoInventario"
            data = GetDataSet(InventarioConnectionString, sql).Tables(0)

            sql = ""
            For Each row As DataRow In data.Rows
                Dim id As Integer = CInt(row("Pk_ClassificacaoInventario"))
                Dim taxaAmort As Double = row.Try("TaxaAmortizacao", 0.0)
                ' A Double compared with Nothing is compared with 0, so zero rates are skipped and
                ' 100 is never divided by 0.
                If taxaAmort = Nothing Then
                    Continue For
                End If
                Dim vidaUtil = Math.Round(100 / taxaAmort)
                sql = sql & "UPDATE I_ClassificacaoInventario SET VidaUtil = " & vidaUtil & " WHERE Pk_ClassificacaoInventario = " & id & "; "
            Next
            ' An empty table, or one where every rate is 0, leaves sql empty and no statement is
            ' sent.
            If sql <> "" Then
                ExecuteSQL(InventarioConnectionString, sql)
            End If

            sql = "SELECT * FROM I_AmortizacaoInventario"
            data = GetDataSet(InventarioConnectionString, sql).Tables(0)

            sql = ""
            For Each row As DataRow In data.Rows
                Dim id As Integer = CInt(row("Pk_AmortizacaoInventario"))
                ' Taxa is read as text and converted by UtilService.CDouble, then goes through the
                ' same 100 / rate rounding and zero skip as above.
                Dim taxa As Double = UtilService.CDouble(row.Try(Of String)("Taxa", ""))
                If taxa = Nothing Then
                    Continue For
                End If

                Dim vidaUtil = Math.Round(100 / taxa)
                sql = sql & "UPDATE I_AmortizacaoInventario SET VidaUtil = " & vidaUtil & " WHERE Pk_AmortizacaoInventario = " & id & "; "
            Next
            If sql <> "" Then
                ExecuteSQL(InventarioConnectionString, sql)
            End If

        End Sub

        ''' <summary>
        ''' Loads the default classification rows from the embedded I_ClassificacaoInventario.txt
        ''' and inserts them in one batch. It is called only from CriaTabela right after the table
        ''' is created, so any exception here is caught and logged there.
        ''' </summary>
        Private Sub PreencheTabelaI_ClassificacaoInventario()
            Dim dados As String = EmbededResourceLoader.LoadEmbeddedText("I_ClassificacaoInventario.txt")
            ' Lines are split on vbNewLine, a carriage return plus line feed. Each line needs at
            ' least five semicolon-separated fields, or reading temp(4) throws.
            Dim linhas = dados.Split(New String() {vbNewLine}, StringSplitOptions.None)
            Dim sql As String = ""
            ' classe and tipo carry the last non-empty Classe and Tipo forward to later lines, so
            ' a line that leaves them blank inherits the codes of the line above it.
            Dim classe As String = ""
            Dim tipo As String = ""
            For Each linha As String In linhas
                Dim temp = linha.Split(";"c)

                Dim Classe_ As String = temp(0)
                Dim Tipo_ As String = temp(1)
                Dim Bem_ = temp(2)
                Dim Designacao = temp(3)
                Dim TaxaAmortizacao = temp(4)
                Dim Classificacao_ = 0
                Dim ClasseInventario = ""
                ' An empty rate becomes 0, so the unquoted numeric slot in VALUES is never blank.
                If TaxaAmortizacao = "" Then
                    TaxaAmortizacao = "0"
                End If

                If Classe_ <> "" Then
                    classe = Classe_
                    ClasseInventario = Classe_ & Tipo_ & Bem_
                End If
                ' ClasseInventario always ends up from one of these two branches, replacing the
                ' value set just above. Trace: "1;01;;X;20" sets classe 1 and tipo 01 and gives
                ' "101"; a following ";;001;Y;12,5" keeps both codes and gives "101001", with its
                ' rate sent as 12.5.
                If Tipo_ <> "" Then
                    tipo = Tipo_
                    ClasseInventario = classe & tipo
                Else
                    ClasseInventario = classe & tipo & Bem_
                End If

                ' Values map to columns by position, nine of each, so the 0 in Classificacao_
                ' lands in VidaUtil and ClasseInventario in Classificacao. Decimal commas in the
                ' rate become dots so SQL Server reads a number.
                sql = sql & "INSERT INTO I_ClassificacaoInventario " &
                            "(Classe, Tipo, Bem, Designacao, TaxaAmortizacao, VidaUtil, Classificacao, CreatedOn, CreatedBy) " &
                            "VALUES ('" & Classe_ & "', '" & Tipo_ & "', '" & Bem_ & "', '" & Designacao & "', " & TaxaAmortizacao.Replace(",", ".") & ", " & Classificacao_ & ", '" & ClasseInventario & "', '" & Now.Date.ToString("yyyyMMdd") & "', 'INOVAR-MIRETEC'); "
            Next
            ' One ExecuteSQL call carries every row; a single failing INSERT raises out of here
            ' into CriaTabela's handler.
            ExecuteSQL(InventarioConnectionString, sql)
        End Sub


        ''' <summary>
        ''' Creates the building, floor, room and image tables and adds nullable columns to
        ''' I_Inventario. Each column is checked on its own, so the step can run again without
        ''' failing on columns already added. No foreign-key constraints are declared; the new
        ''' columns are plain INT and VARCHAR.
        ''' </summary>
        Private Sub Actualizacao_2010_10()
            '' Criar Tabela de Edificios
            CriaTabela("I_Edificio")

            '' Criar Tabela de Pisos
            CriaTabela("I_Piso")

            '' Criar Tabela de Salas
            CriaTabela("I_Sala")

            '' Criar Tabela de Imagens
            CriaTabela("I_Imagem")

            '' Adicionar ref a I_Edificio e I_Imagem na Tabela I_Inventario
            Dim sql As String
            ' The check and the ALTER are separate calls per column, so one column already present
            ' does not stop the others from being added.
            If Not VerificaExisteCampoTabela("I_Inventario", "FK_Edificio") Then
                sql = "ALTER TABLE I_Inventario ADD FK_Edificio INT NULL"
                ExecuteSQL(InventarioConnectionString, sql)
            End If
            If Not VerificaExisteCampoTabela("I_Inventario", "FK_Piso") Then
                sql = "ALTER TABLE I_Inventario ADD FK_Piso INT NULL"
                ExecuteSQL(InventarioConnectionString, sql)
            End If
            If Not VerificaExisteCampoTabela("I_Inventario", "FK_Sala") Then
                sql = "ALTER TABLE I_Inventario ADD FK_Sala INT NULL"
                ExecuteSQL(InventarioConnectionString, sql)
            End If
            If Not VerificaExisteCampoTabela("I_Inventario", "NumFactura") Then
                sql = "ALTER TABLE I_Inventario ADD NumFactura VARCHAR(250) NULL"
                ExecuteSQL(InventarioConnectionString, sql)
            End If
            If Not VerificaExisteCampoTabela("I_Inventario", "FK_Imagem") Then
                sql = "ALTER TABLE I_Inventario ADD FK_Imagem INT NULL"
                ExecuteSQL(InventarioConnectionString, sql)
            End If

        End Sub

        ''' <summary>
        ''' Writes one D_Versao row for fkEscola; on an instance where FazActualizacoes has not run,
        ''' that is school 0. The version text is stored as given, e.g. "2010.007", which
        ''' DaVersaoBaseDados later reads as 2010007.
        ''' </summary>
        Public Function GravaVersao(ByVal Versao As String) As Boolean
            Dim sql As String

            ' The duplicate check looks at Versao and FK_Escola. Once this school has
            ' recorded a version, no row is added again, and False is returned.
            sql = "SELECT Versao FROM D_Versao WHERE Versao = '" & Replace(Versao, "'", "''") & "' AND FK_Escola = " & fkEscola

            If GetDataSet(InventarioConnectionString, sql).Tables(0).Rows.Count > 0 Then
                Return False
            End If

            ' DateTime.Now is turned into text with the current culture and read back by CONVERT
            ' style 105, which expects day-month-year. CreatedBy and ModifiedBy are stored as
            ' empty strings.
            sql = "INSERT INTO D_Versao (FK_Escola, Versao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                  "VALUES (" & fkEscola & ", '" & Replace(Versao, "'", "''") & "', CONVERT(DATETIME,'" & DateTime.Now & "',105), '', " &
                  "CONVERT(DATETIME,'" & DateTime.Now & "',105), '' )"
            ExecuteSQL(InventarioConnectionString, sql)

            Return True
        End Function


        ''' <summary>
        ''' Returns the school's highest version as an integer by stripping the dot, e.g. "2010.010"
        ''' becomes 2010010. An aggregate without GROUP BY yields one row even with no matches, so a
        ''' school with no rows gets 0 from the CASE. A stored version that is not numeric once the
        ''' dot is removed makes the CAST fail and the exception propagate.
        ''' </summary>
        Public Function DaVersaoBaseDados(ByVal IDEscola As Integer) As Integer
            Dim data As DataSet
            Dim sql As String
            sql = "SELECT CASE WHEN (MAX(Versao) IS NULL) THEN 0 ELSE MAX(CAST(REPLACE(Versao, '.', '') AS INT)) END AS Versao "
            sql &= "FROM D_Versao "
            sql &= "WHERE (FK_Escola = " & IDEscola & ") "
            data = GetDataSet(InventarioConnectionString, sql)
            If data.Tables(0).Rows.Count = 0 Then
                Return 0
            Else
                Return CInt(data.Tables(0).Rows(0)(0))
            End If
        End Function

#Region "Criar tabelas se inexistentes"

        ''' <summary>
        ''' Creates the named table when absent, choosing its definition by exact name; a name with
        ''' no case runs nothing. I_Ano, I_Configuracao and I_ClassificacaoInventario are seeded
        ''' right after creation. Any exception, including one from the existence check, is caught
        ''' and logged through EscreveLogErro, so callers carry on.
        ''' </summary>
        Public Sub CriaTabela(ByVal NomeTabela As String)
            Dim sql As String

            Try

                ' Seeding happens only on creation; an existing table, even an empty one, is
                ' returned from here unchanged.
                If VerificaExisteTabela(NomeTabela) Then
                    Exit Sub
                End If

                Select Case NomeTabela

                    Case "I_AmortizacaoInventario"
                        sql = "CREATE TABLE [dbo].[I_AmortizacaoInventario]([Pk_AmortizacaoInventario] [int] IDENTITY(1,1) NOT NULL, [Fk_Iventario] [int] NULL, [Data] [datetime] NULL, [Tipo] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Fk_CodAquisicao] [int] NULL, [ValorBruto] [float] NULL, [VidaUtil] [int] NULL, [Taxa] [float] NULL, [ValorAmortizacao] [float] NULL, [ValorLiquido] [float] NULL, CONSTRAINT [PK_AmortizacaoInventario] PRIMARY KEY CLUSTERED ([Pk_AmortizacaoInventario] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "D_Versao"
                        ' Versao is kept as text; DaVersaoBaseDados converts it to a number when
                        ' it reads the maximum.
                        sql = "CREATE TABLE [dbo].[D_Versao]([PK_Versao] [int] IDENTITY(1,1) NOT NULL, [FK_Escola] [int] NULL, [Versao] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedOn] [datetime] NULL, [ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_D_Versao] PRIMARY KEY CLUSTERED ([PK_Versao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Ano"
                        sql = "CREATE TABLE [dbo].[I_Ano]([Pk_Ano] [int] IDENTITY(1,1) NOT NULL, [Ano] [int] NULL, [Fk_AnoLog] [nchar](10) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Bloqueado] [bit] NULL, [CreatedOn] [datetime] NULL, [CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedOn] [datetime] NULL, [ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_Ano] PRIMARY KEY CLUSTERED ([Pk_Ano] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)
                        sql = ""
                        ' One row per year from 2000 up to and including the current year, all in
                        ' one batch; Ano is the only column given a value.
                        For ano = 2000 To Now.Year
                            sql &= "INSERT INTO [dbo].[I_ANO] ([Ano]) VALUES (" & ano & ") "
                        Next
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_AnoLog"
                        sql = "CREATE TABLE [dbo].[I_AnoLog]([Pk_AnoLog] [int] IDENTITY(1,1) NOT NULL, [Encerrado] [bit] NULL, [Data] [datetime] NULL, [Fk_Ano] [int] NULL, [CreatedOn] [datetime] NULL, [CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedOn] [datetime] NULL, [ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_AnoLog] PRIMARY KEY CLUSTERED ([Pk_AnoLog] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Configuracao"
                        ' The definition already includes Morada, Telefone, FAX and EMail, which
                        ' is why Actualizacao_2010_04 finds Morada and exits on a table made here.
                        sql = "CREATE TABLE [dbo].[I_Configuracao]([Pk_Configuaracao] [int] IDENTITY(1,1) NOT NULL, [NomeEscola] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CodEscola] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Director] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CoordenadorTecnico] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Indice100] [float] NULL, [Fk_Ano] [int] NULL, [CreatedOn] [datetime] NULL, [CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedOn] [datetime] NULL, [ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Morada] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Telefone] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [FAX] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [EMail] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_Configuracao] PRIMARY KEY CLUSTERED ([Pk_Configuaracao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                        ' A freshly created table starts with a single configuration row under key
                        ' 1, holding empty strings and zeros.
                        sql = "SET IDENTITY_INSERT [dbo].[I_Configuracao] ON "
                        sql &= "INSERT INTO [dbo].[I_Configuracao] ([Pk_Configuaracao], [NomeEscola], [CodEscola], [Director], [CoordenadorTecnico], [Indice100], [Fk_Ano], [CreatedOn], [CreatedBy], [ModifiedOn], [ModifiedBy]) VALUES (1, N'', N'', N'', N'', 0, 0, NULL, NULL, NULL, NULL) "
                        sql &= "SET IDENTITY_INSERT [dbo].[I_Configuracao] OFF"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_ClassificacaoInventario"
                        sql = "CREATE TABLE [dbo].[I_ClassificacaoInventario]([Pk_ClassificacaoInventario] [int] IDENTITY(1,1) NOT NULL, [Classe] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Tipo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Bem] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Designacao] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [TaxaAmortizacao] [float] NULL, [VidaUtil] [float] NULL, [Classificacao] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_ClassificacaoInventario] PRIMARY KEY CLUSTERED ([Pk_ClassificacaoInventario] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)
                        ' If filling fails, the exception is logged below but the created table
                        ' remains, and the existence check above skips it on later calls, so it is
                        ' not filled again.
                        PreencheTabelaI_ClassificacaoInventario()

                    Case "I_CodAbate"
                        sql = "CREATE TABLE [dbo].[I_CodAbate]([Pk_CodAbate] [int] IDENTITY(1,1) NOT NULL, [Codigo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Designacao] [varchar](200) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_CodAbate] PRIMARY KEY CLUSTERED ([Pk_CodAbate] ASC ) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_CodAlteracao"
                        sql = "CREATE TABLE [dbo].[I_CodAlteracao]([Pk_CodAlteracao] [int] IDENTITY(1,1) NOT NULL, [Codigo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Designacao] [varchar](200) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_CodAlteracoes] PRIMARY KEY CLUSTERED ([Pk_CodAlteracao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_CodAquisicao"
                        sql = "CREATE TABLE [dbo].[I_CodAquisicao]([Pk_CodAquisicao] [int] IDENTITY(1,1) NOT NULL, [Codigo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Designacao] [varchar](200) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_CodAquisicao] PRIMARY KEY CLUSTERED ([Pk_CodAquisicao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Actividade"
                        sql = "CREATE TABLE [dbo].[I_Actividade]([Pk_Actividades] [int] IDENTITY(1,1) NOT NULL, [Actividade] [int] NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_Actividade] PRIMARY KEY CLUSTERED ([Pk_Actividades] ASC ) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Fornecedor"
                        sql = "CREATE TABLE [dbo].[I_Fornecedor]([Pk_Fornecedor] [int] IDENTITY(1,1) NOT NULL, [Nome] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [NIF] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_Fornecedor] PRIMARY KEY CLUSTERED ([Pk_Fornecedor] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Inventario"
                        sql = "CREATE TABLE [dbo].[I_Inventario]([Pk_Inventario] [int] IDENTITY(1,1) NOT NULL, [NumInventario] [int] NULL, [Fk_Fornecedor] [int] NULL, [Designacao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Fk_ClassificacaoInventario] [int] NULL, [Fk_Local] [int] NULL, [Data] [datetime] NULL, [NumRequisicaoOficial] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Fk_Actividade] [int] NULL, [ClassificacaoEconomica] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ClassificacaoPatrimonial] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ClassificacaoFuncional] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [RefMarca] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Modelo] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Cor] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Comprimento] [float] NULL, [Largura] [float] NULL, [Altura] [float] NULL, [Observacao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_Inventario] PRIMARY KEY CLUSTERED ([Pk_Inventario] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Local"
                        sql = "CREATE TABLE [dbo].[I_Local]([Pk_Local] [int] IDENTITY(1,1) NOT NULL, [Designacao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [Fk_Responsavel] [int] NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_Local] PRIMARY KEY CLUSTERED ([Pk_Local] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Responsavel"
                        sql = "CREATE TABLE [dbo].[I_Responsavel]([Pk_Responsavel] [int] IDENTITY(1,1) NOT NULL, [Nome] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [NIF] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_Responsavel] PRIMARY KEY CLUSTERED ([Pk_Responsavel] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_InventarioAbate"
                        sql = "CREATE TABLE [dbo].[I_InventarioAbate]([Pk_InventarioAbate] [int] IDENTITY(1,1) NOT NULL, [Fk_Inventario] [int] NULL, [Fk_CodAbate] [int] NULL, [Data] [datetime] NULL, [Receita] [float] NULL, [ClassificacaoReceita] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_InventarioAbate] PRIMARY KEY CLUSTERED ([Pk_InventarioAbate] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_InventarioAlteracao"
                        sql = "CREATE TABLE [dbo].[I_InventarioAlteracao]([Pk_InventarioAlteracao] [int] IDENTITY(1,1) NOT NULL, [Fk_Inventario] [int] NULL, [Fk_CodAlteracao] [int] NULL, [Data] [datetime] NULL, [ValorAlteracao] [float] NULL, [VidaUtil] [int] NULL, [TaxaAmortisacao] [float] NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_I_InventarioAlteracao] PRIMARY KEY CLUSTERED ([Pk_InventarioAlteracao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_InventarioAquisicao"
                        sql = "CREATE TABLE [dbo].[I_InventarioAquisicao]([Pk_InventarioAquisicao] [int] IDENTITY(1,1) NOT NULL, [Fk_Inventario] [int] NULL, [Fk_CodAquisicao] [int] NULL, [Fk_TipoDespesaAquisicao] [int] NULL, [Valor] [float] NULL, [ValorContrato] [float] NULL, [NumeroRendas] [int] NULL, [DataInicio] [datetime] NULL, [DataTermo] [datetime] NULL, [ValorRenda] [float] NULL, [ValorResidual] [float] NULL, [OpcaoCompra] [bit] NULL, CONSTRAINT [PK_I_InventarioAquisicao] PRIMARY KEY CLUSTERED ([Pk_InventarioAquisicao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_TipoDespesaAquisicao"
                        sql = "CREATE TABLE [dbo].[I_TipoDespesaAquisicao]([Pk_TipoDespesaAquisicao] [int] IDENTITY(1,1) NOT NULL, [Descricao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [CreatedOn] [datetime] NULL, [ModifiedOn] [datetime] NULL, [CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, [ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, CONSTRAINT [PK_TipoDespesaAquisicao] PRIMARY KEY CLUSTERED ([Pk_TipoDespesaAquisicao] ASC) ON [PRIMARY]) ON [PRIMARY]"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Edificio"
                        ' These four tables use a shorter definition; NomeTabela is already fixed
                        ' by the Case label, so it is the literal table name.
                        sql = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Edificio INT IDENTITY PRIMARY KEY, Descricao VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Piso"
                        sql = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Piso INT IDENTITY PRIMARY KEY, Descricao VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Sala"
                        sql = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Sala INT IDENTITY PRIMARY KEY, Descricao VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(InventarioConnectionString, sql)

                    Case "I_Imagem"
                        sql = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Imagem INT IDENTITY PRIMARY KEY, Imagem Image NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(InventarioConnectionString, sql)

                End Select
            Catch ex As Exception
                ' The operation name and message go to the event log and to the list
                ' FazActualizacoes returns.
                EscreveLogErro("Criar Tabela '" & NomeTabela & "'", ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Matches base tables by name in any schema through INFORMATION_SCHEMA.TABLES; views do
        ''' not count. Quotes in the name are doubled so the literal stays intact. Errors are not
        ''' caught here, unlike in VerificaExisteCampoTabela.
        ''' </summary>
        Public Function VerificaExisteTabela(ByVal nomeTabela As String) As Boolean
            Dim sql = "SELECT * "
            sql &= "FROM INFORMATION_SCHEMA.TABLES "
            sql &= "WHERE TABLE_TYPE = 'BASE TABLE' AND TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "' "
            sql &= "ORDER BY TABLE_TYPE "
            Dim data As DataSet = GetDataSet(InventarioConnectionString, sql)
            If data.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Table and column are matched by name only, in any schema. A failed query counts as the
        ''' column existing, so callers that check before an ALTER skip the ALTER instead of
        ''' failing.
        ''' </summary>
        Public Function VerificaExisteCampoTabela(ByVal nomeTabela As String, ByVal Campo As String) As Boolean
            Dim sql = "SELECT * "
            sql &= "FROM INFORMATION_SCHEMA.COLUMNS "
            sql &= "WHERE (TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "') AND (COLUMN_NAME = '" & Replace(Campo, "'", "''") & "') "
            Try
                Return (GetDataSet(InventarioConnectionString, sql).Tables(0).Rows.Count > 0)
            Catch ex As Exception
                Return True
            End Try

        End Function

        ''' <summary>
        ''' Formats the error twice: a one-line entry with // separators for the event log under
        ''' source CIBE, and a two-paragraph message appended to the shared list. The list entry is
        ''' added whether or not the event log write succeeded.
        ''' </summary>
        Private Sub EscreveLogErro(ByVal Tipo As String, ByVal Erro As String)
            Dim msgLog As String = Now & " // " & Tipo & " // " & Erro
            Dim msgErro As String = Now & " » CIBE - " & Tipo & vbNewLine & vbNewLine & Erro
            WriteToEventLog(msgLog, "CIBE", EventLogEntryType.Error, "Application")
            ListaErrosActualizacaoWeb.Add(msgErro)
        End Sub

        ''' <summary>
        ''' Registers AppName as an event source in LogName when it is absent, then writes the
        ''' entry. Returns False instead of throwing on any failure, for example when the current
        ''' account may not create or look up event sources.
        ''' </summary>
        Public Function WriteToEventLog(ByVal Entry As String, Optional ByVal AppName As String = "VB.NET Application", _
            Optional ByVal EventType As EventLogEntryType = EventLogEntryType.Error, Optional ByVal LogName As String = "Application") As Boolean
            Dim objEventLog As New EventLog()

            Try
                If Not System.Diagnostics.EventLog.SourceExists(AppName) Then
                    System.Diagnostics.EventLog.CreateEventSource(AppName, LogName)
                End If

                objEventLog.Source = AppName
                objEventLog.WriteEntry(Entry, EventType)

                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

#End Region

#Region "Partilhadas - Actualização"

        ''' <summary>
        ''' Runs the whole text as one command, so batches of several statements go in a single
        ''' round trip. Open sits before the Try, so a failed open throws without reaching Close;
        ''' once open, Close runs even when the command fails, and the exception still propagates to
        ''' the caller.
        ''' </summary>
        Public Sub ExecuteSQL(ByVal connectionString As String, ByVal query As String)
            Dim sqlConnection1 As New SqlClient.SqlConnection(connectionString)
            Dim cmd As New SqlClient.SqlCommand(query, sqlConnection1)
            sqlConnection1.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                sqlConnection1.Close()
            End Try
        End Sub

        ''' <summary>
        ''' SqlDataAdapter.Fill opens and closes its own connection. Each result set of the query
        ''' becomes one table in the DataSet, and callers read Tables(0).
        ''' </summary>
        Public Function GetDataSet(ByVal connectionString As String, ByVal query As String) As DataSet
            Dim ds As New DataSet()
            Dim adp As New SqlDataAdapter(query, connectionString)
            adp.Fill(ds)
            Return ds
        End Function

#End Region

    End Class

End Namespace
