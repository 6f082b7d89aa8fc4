Imports SubSonic
Imports System.Collections.Generic
Imports System.Text
Imports InovarMais.Core
Imports InovarMais.Core.Shared
Imports InovarMais.Core.Extensions.Data
Imports InvDAL.Dto

Namespace DAL

''' <summary>
''' Every method opens its own records or queries and keeps nothing between calls, so calls can come
''' in any order. Consistency between related rows (item, acquisition, disposal, amortization,
''' documents) depends on the callers using the write and repair methods below together.
''' </summary>
Public Class InventarioService

    ' ##########################################################################
    '
    '
    '   CONFIGURAÇÕES
    '   
    '   
    ' 
    ' ##########################################################################

#Region "CONFIGURACOES"


    ''' <summary>
    ''' Reads every line of the file with Encoding.Default, which on the .NET Framework is the
    ''' system ANSI code page, so a file saved in another encoding can read with different accented
    ''' characters. A missing file raises the usual System.IO exception.
    ''' </summary>
    Public Function LeFicheiro(ByVal NomeFicheiro As String) As String()

        Return System.IO.File.ReadAllLines(NomeFicheiro, System.Text.Encoding.Default)

    End Function

    Public Function DaConfiguracao() As I_Configuracao
        ' Configuration lives in a single row with key 1; CarregaConfiguracoes,
        ' CarregaAnoSelecionado, AtivaAnoEntidade and GravaAnoEFechaOAntigo all open this same
        ' row.
        Return New I_Configuracao(1)
    End Function

#End Region

    ' ##########################################################################
    '
    '
    '   INVENTARIO
    '   
    '   
    ' 
    ' ##########################################################################

#Region "INVENTARIO"


    Public Function CarregaUltimoNumEventario() As Integer
        ' Asks only for the aggregate MAX of NumInventario, so no item rows are transferred.
        Dim Qry As New [Select]("MAX(" & I_Inventario.Columns.NumInventario & ")")
        Qry.From(I_Inventario.Schema)
        Dim ds1 As DataSet = Qry.ExecuteDataSet

        ' MAX over an empty table still yields one row holding NULL, so the DBNull test below is
        ' what actually catches an empty table. The row-count test only guards against a result
        ' with no rows; both paths return 0.
        If ds1.Tables(0).Rows.Count = 0 Then Return 0
        '' Se nao houver inventarios, o próximo número será 1     
        If ds1.Tables(0).Rows(0)(0) Is DBNull.Value Then Return 0
        '' Se nao houver inventarios, o próximo número será 1    

        Return CInt(ds1.Tables(0).Rows(0)(0))
    End Function

    Public Function CarregaAnoSelecionado() As DTOAno
        ' The active year is the I_Ano row that configuration row 1 points to through Fk_Ano. If
        ' that key has no row, the year record comes back new and its default values go into the
        ' DTO.
        Dim conf As New I_Configuracao(1)
        Dim l As New I_Ano(conf.Fk_Ano)
        ' The DTOAno arguments go in the order key, year, Fk_AnoLog, Bloqueado, the same order
        ' CarregaAnosExistentes uses.
        Return New DTOAno(l.Pk_Ano, l.Ano, l.Fk_AnoLog, l.Bloqueado)
      
    End Function

    Public Function CarregaInventarioPorPk(ByVal Pk As Integer) As I_Inventario
        Dim n As New I_Inventario(Pk)
        Return n
    End Function

    Public Function CarregaInventarioPorNumInv(ByVal NumInv As Integer) As I_Inventario
        ' Looks the item up by its visible number rather than its key. When no row has that number
        ' the record comes back with IsNew set, so callers test IsNew or Pk_Inventario rather than
        ' Nothing.
        Dim n As New I_Inventario(I_Inventario.Columns.NumInventario, NumInv)
        Return n
    End Function

    Public Function CarregaAnosExistentes() As List(Of DTOAno)
        Dim dt As DataTable

        ' Reads every column of every year row, with no filter or ordering, so the list follows
        ' the order the database returns.
        dt = New [Select]().From(I_Ano.Schema).ExecuteDataSet().Tables(0)

        Dim Lis As New List(Of DTOAno)
        Dim Dto As DTOAno

        Dim n1, An As Integer
        Dim b1 As Boolean
        Dim an2 As String

        For Each dw As DataRow In dt.Rows
            ' Each column is read through Try with a fallback value (0, False or empty text), so a
            ' NULL column gives the fallback instead of an exception. Fk_AnoLog is taken as text.
            n1 = dw.Try(I_Ano.Columns.Pk_Ano, 0)
            An = dw.Try(I_Ano.Columns.Ano, 0)
            b1 = dw.Try(I_Ano.Columns.Bloqueado, False)
            an2 = dw.Try(I_Ano.Columns.Fk_AnoLog, "")

            Dto = New DTOAno(n1, An, an2, b1)
            Lis.Add(Dto)
        Next

        Return Lis
    End Function

    Public Function CarregaAno(ByVal Pk_Ano As Integer) As I_Ano

        Return New I_Ano(Pk_Ano)
    End Function

    Public Function CarregaVerificaAnos() As List(Of DTOAno)
        ' Delegates to CarregaAnosExistentes with no filtering, so both methods always return
        ' identical lists.
        Return CarregaAnosExistentes()
    End Function

    Public Sub BloqueiaAnos()
        Dim Comando As String
        ' The UPDATE has no WHERE clause, so every year row is locked at once. Unlocking a single
        ' year afterwards goes through GravaAno with Bloqueado False.
        Comando = "UPDATE " & Tables.I_Ano & " SET " & I_Ano.Columns.Bloqueado & "=1"
        SQL.X(BdItem.Main, Comando)
    End Sub

    ''' <summary>
    ''' Updates a year's number and lock flag. For an existing year (nonzero Pk_Ano) it also appends
    ''' an I_AnoLog row recording the new lock state, the current time and the year key, saved with
    ''' Utilizador.
    ''' </summary>
    Public Sub GravaAno(ByVal Pk_Ano As Integer, ByVal Ano As Integer, ByVal Bloqueado As Boolean, ByVal Utilizador As String)

        Dim l As New I_Ano(Pk_Ano)
        l.Ano = Ano
        l.Bloqueado = Bloqueado
        l.Save()

        If Pk_Ano = 0 Then Return ''nao grava log

        ' I_AnoLog(0) is always a new record, so each call adds one more log row rather than
        ' updating an earlier one.
        Dim ans As New I_AnoLog(0)
        ans.Encerrado = Bloqueado
        ans.Data = Date.Now
        ans.YearId = l.Pk_Ano

        ans.Save(Utilizador)
    End Sub

    Public Sub AtivaAnoEntidade(ByVal IdAno As Integer)
        ' Switches the active year by pointing configuration row 1 at IdAno. No check is made that
        ' the year row exists or that it is unlocked.
        Dim conf As New I_Configuracao(1)
        conf.Fk_Ano = IdAno
        conf.Save()
    End Sub

    ''' <summary>
    ''' Unlike the four-argument GravaAno, this overload changes only the year number; Bloqueado
    ''' keeps its stored value and no log row is written.
    ''' </summary>
    Public Sub GravaAno(ByVal Pk_Ano As Integer, ByVal Ano As Integer)

        Dim l As New I_Ano(Pk_Ano)
        l.Ano = Ano
        l.Save()
    End Sub

    Public Sub InsereAno()
        ' Appends the year after the highest one stored and creates it locked.
        Dim Qry As New [Select]("MAX(" & I_Ano.Columns.Ano & ") AS Ano")
        Qry.From(I_Ano.Schema)

        Dim dt As DataTable = Qry.ExecuteDataSet().Tables(0)

        Dim ano As Integer = DateTime.Now.Year

        ' An aggregate query returns one row even on an empty table, so the current-year default
        ' above is replaced by the Try fallback 0 in that case. The ano = 0 test then returns
        ' without inserting anything.
        If dt.Rows.Count > 0 Then
            ano = dt.Rows(0).Try("Ano", 0)
        End If

        If ano = 0 Then Return

        ' Example: if the highest stored year is Y, a new row with Ano Y+1 and Bloqueado True is
        ' saved. It is not made active; AtivaAnoEntidade does that.
        ano += 1    '' proximo ano

        Dim l As New I_Ano(0)
        l.Ano = ano
        l.Bloqueado = True

        l.Save()

    End Sub


    Public Function CarregaConfiguracoes() As I_Configuracao
        ' Opens the same configuration row 1 as DaConfiguracao.
        Dim i As New I_Configuracao(1)
        Return i
    End Function

    Public Function CarregaResponsavelPorPk(ByVal Pk_Responsavel As Integer) As I_Responsavel
        Dim r As New I_Responsavel(Pk_Responsavel)
        Return r
    End Function

    Public Function CarregaClassificacao(ByVal Pk_Classificacao As Integer) As I_ClassificacaoInventario
        ' Loads by key. A missing key gives a new record whose fields hold their defaults, not
        ' Nothing.
        Dim c As New I_ClassificacaoInventario(Pk_Classificacao)
        Return c
    End Function

    Public Function CarregaTipoDespesasAquisicao() As I_TipoDespesaAquisicaoCollection
        Dim c As New I_TipoDespesaAquisicaoCollection
        c.Load()
        Return c
    End Function

    Public Function CarregaFornecedor() As I_FornecedorCollection
        Dim c As New I_FornecedorCollection
        ' Suppliers come sorted by name for display lists; the code lookups below load in whatever
        ' order the database returns.
        c.OrderByAsc(I_Fornecedor.Columns.Nome)
        c.Load()
        Return c
    End Function

    Public Function CarregaFornecedorPorPk(ByVal Pk As Integer) As I_Fornecedor
        Dim c As New I_Fornecedor(Pk)
        Return c
    End Function

    Public Function DevolveNomeFornecedor(ByVal Pk As Integer) As String
        ' Like the other Devolve*Nome helpers, an unknown key yields a new empty record, so the
        ' text returned is that record's default rather than an error.
        Dim c As New I_Fornecedor(Pk)
        Return c.Nome
    End Function


    Public Function CarregaInventario() As I_InventarioCollection
        Dim c As New I_InventarioCollection
        ' Newest numbers first, matching the descending order the paged listings use.
        c.OrderByDesc(I_Inventario.Columns.NumInventario)
        c.Load()
        Return c
    End Function

    Public Function CarregaLocal() As I_LocalCollection
        Dim c As New I_LocalCollection
        c.OrderByAsc(I_Local.Columns.Designacao)
        c.Load()
        Return c
    End Function

    Public Function DevolveNomeLocal(ByVal Pk As Integer) As String
        Dim c As New I_Local(Pk)
        Return c.Designacao
    End Function

    Public Function DevolveNomeResponsavel(ByVal Pk As Integer) As String
        Dim c As New I_Responsavel(Pk)
        Return c.Nome
    End Function

    Public Function CarregaResponsavel() As I_ResponsavelCollection
        Dim c As New I_ResponsavelCollection
        c.OrderByAsc(I_Responsavel.Columns.Nome)
        c.Load()
        Return c
    End Function

    Public Function CarregaCodigoAbate() As I_CodAbateCollection
        Dim c As New I_CodAbateCollection
        c.Load()
        Return c
    End Function

    Public Function CarregaCodigoAlteracao() As I_CodAlteracaoCollection
        Dim c As New I_CodAlteracaoCollection
        c.Load()
        Return c
    End Function


    Public Function CarregaCodigoAquisicao() As I_CodAquisicaoCollection
        Dim c As New I_CodAquisicaoCollection
        c.Load()
        Return c
    End Function

    Public Function DevolveCodigoAquisicao(ByVal Pk_CodAquisicao As Integer) As String
        ' DevolveCodigoAquisicao and DevolveNomeAquisicao each load the same record on their own,
        ' so a caller needing both code and name pays two reads; DevDcCodigoAquisicao returns all
        ' codes at once.
        Dim c As New I_CodAquisicao(Pk_CodAquisicao)
        Return c.Codigo
    End Function

    Public Function DevolveNomeAquisicao(ByVal Pk_CodAquisicao As Integer) As String
        Dim c As New I_CodAquisicao(Pk_CodAquisicao)
        Return c.Designacao
    End Function

    Public Function DevolveCodigoAlteracao(ByVal Pk_CodAlteracao As Integer) As String
        Dim cod As New I_CodAlteracao(Pk_CodAlteracao)
        Return cod.Codigo
    End Function

    Public Function DevolveCodigoAbate(ByVal Pk_CodAbate As Integer) As String
        Dim c As New I_CodAbate(Pk_CodAbate)
        Return c.Codigo
    End Function

    Public Function DevolveNomeAbate(ByVal Pk_CodAbate As Integer) As String
        Dim c As New I_CodAbate(Pk_CodAbate)
        Return c.Designacao
    End Function

    Public Function CarregaActividades() As I_ActividadeCollection
        Dim X As New I_ActividadeCollection
        X.Load()
        Return X
    End Function

    Public Function CarregaActividade(ByVal Id As Integer) As I_Actividade
        Dim X As New I_Actividade(Id)
        Return X
    End Function

    Public Function CarregaClassificacaoInventario() As I_ClassificacaoInventarioCollection
        Dim X As New I_ClassificacaoInventarioCollection
        X.Load()
        Return X
    End Function

    Public Function CarregaClassificacaoInventario(ByVal Id As Integer) As I_ClassificacaoInventario
        Dim X As New I_ClassificacaoInventario(Id)
        Return X
    End Function

    Public Function CarregaInventarioAquisicao(ByVal Pk_Inventario As Integer) As I_InventarioAquisicao
        ' One acquisition row per item is expected, found by Fk_Inventario. It comes back IsNew
        ' when the item has none, and if repeats exist only one is returned;
        ' CorrigeAquisicoesRepetidas detaches the others.
        Dim X As New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)
        Return X
    End Function

    Public Function CarregaInventarioAlteracao(ByVal Pk_Inventario As Integer) As I_InventarioAlteracaoCollection
        Dim X As New I_InventarioAlteracaoCollection
        ' All alteration rows of one item. GetIdsLinhasAlteracaobloqueadas builds its locked-row
        ' list from this result.
        X.Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario)
        X.Load()
        Return X
    End Function

    Public Function CarregaInventarioAlteracao() As I_InventarioAlteracaoCollection
        Dim X As New I_InventarioAlteracaoCollection
        X.Load()
        Return X
    End Function

    Public Function ListaInventarioAlteracoes(ByVal Ano As Integer) As DataTable
        Dim Selecao As String
        ' Each column gets an alias so callers read fixed names such as DataAlteracao or
        ' ValorAquisicao, whichever table they come from.
        Selecao = I_Inventario.Pk_InventarioColumn.QualifiedName + " as Pk_Inventario,"
        Selecao &= I_Inventario.NumInventarioColumn.QualifiedName + " as NumInventario,"
        Selecao &= I_Inventario.NomeColumn.QualifiedName + " as Nome,"
        Selecao &= I_InventarioAlteracao.DataColumn.QualifiedName + " as DataAlteracao,"
        Selecao &= I_InventarioAlteracao.ValorAlteracaoColumn.QualifiedName + " as ValorAlteracao,"
        Selecao &= I_InventarioAlteracao.VidaUtilColumn.QualifiedName + " as VidaUtil,"
        Selecao &= I_CodAlteracao.CodigoColumn.QualifiedName + " as CodAlteracao,"
        Selecao &= I_Actividade.ActividadeColumn.QualifiedName + " as Actividade,"
        Selecao &= I_ClassificacaoInventario.ClasseColumn.QualifiedName + " as Classe,"
        Selecao &= I_ClassificacaoInventario.TipoColumn.QualifiedName + " as Tipo,"
        Selecao &= I_ClassificacaoInventario.BemColumn.QualifiedName + " as Bem,"
        Selecao &= I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName + " as Fk_codAquisicao,"
        Selecao &= I_InventarioAquisicao.ValorColumn.QualifiedName + " as ValorAquisicao,"
        Selecao &= I_Inventario.DataColumn.QualifiedName + " as DataAquisicao,"
        Selecao &= I_AmortizacaoInventario.VidaUtilColumn.QualifiedName + " as VidaUtilAmort,"
        Selecao &= I_AmortizacaoInventario.TaxaColumn.QualifiedName + " as TaxaAmort"

        Dim Comando As String
        ' Inner joins mean an item appears only if it has acquisition, amortization, activity,
        ' classification and alteration rows and the alteration's code exists. The result has one
        ' row per alteration, so an item with three alterations in the year appears three times.
        Comando = New [Select](Selecao).From(I_Inventario.Schema).InnerJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).InnerJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn).InnerJoin(I_Actividade.Pk_ActividadesColumn, I_Inventario.Fk_ActividadeColumn).InnerJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn).InnerJoin(I_InventarioAlteracao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).InnerJoin(I_CodAlteracao.Pk_CodAlteracaoColumn, I_InventarioAlteracao.Fk_CodAlteracaoColumn).BuildSqlStatement()

        ' For Ano Y the bounds become the quoted literals Y-01-01 and Y-12-31, and both ends are
        ' inclusive in the WHERE below.
        Dim DataInicio As String = CStr(Ano) + "-01-01"
        Dim DataFim As String = CStr(Ano) + "-12-31"

        Comando &= " where " & I_InventarioAlteracao.DataColumn.QualifiedName & ">='" & DataInicio & "' and " & I_InventarioAlteracao.DataColumn.QualifiedName & "<='" & DataFim & "'"
        ' Sorted by alteration date, then by item number within a date.
        Comando &= " order by " & I_InventarioAlteracao.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

        ' The finished SQL text is passed with BdItem.Main to SQL.Q, and its result is returned as
        ' the DataTable.
        Dim dt As DataTable = SQL.Q(BdItem.Main, Comando)

        Return dt
    End Function

    Public Function ListaInventarioAlteracoes(ByVal Ano As Integer, ByVal tipo As Integer) As DataTable
        '' Se tipo==2 só mostra Depreciações ('DE') (3 - apresentar)
        '' Caso contrario carrega todos os Tipos de Alteração
        Dim Selecao As String
        Selecao = I_Inventario.Pk_InventarioColumn.QualifiedName + " as Pk_Inventario,"
        Selecao &= I_Inventario.NumInventarioColumn.QualifiedName + " as NumInventario,"
        Selecao &= I_Inventario.NomeColumn.QualifiedName + " as Nome,"
        Selecao &= I_InventarioAlteracao.DataColumn.QualifiedName + " as DataAlteracao,"
        Selecao &= I_InventarioAlteracao.ValorAlteracaoColumn.QualifiedName + " as ValorAlteracao,"
        Selecao &= I_InventarioAlteracao.VidaUtilColumn.QualifiedName + " as VidaUtil,"
        ' Besides the columns of the first overload, this one also returns the alteration's own
        ' rate as TaxaAlteracao.
        Selecao &= I_InventarioAlteracao.TaxaAmortisacaoColumn.QualifiedName + " as TaxaAlteracao,"
        Selecao &= I_CodAlteracao.CodigoColumn.QualifiedName + " as CodAlteracao,"
        Selecao &= I_Actividade.ActividadeColumn.QualifiedName + " as Actividade,"
        Selecao &= I_ClassificacaoInventario.ClasseColumn.QualifiedName + " as Classe,"
        Selecao &= I_ClassificacaoInventario.TipoColumn.QualifiedName + " as Tipo,"
        Selecao &= I_ClassificacaoInventario.BemColumn.QualifiedName + " as Bem,"
        Selecao &= I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName + " as Fk_codAquisicao,"
        Selecao &= I_InventarioAquisicao.ValorColumn.QualifiedName + " as ValorAquisicao,"
        Selecao &= I_Inventario.DataColumn.QualifiedName + " as DataAquisicao,"
        Selecao &= I_AmortizacaoInventario.VidaUtilColumn.QualifiedName + " as VidaUtilAmort,"
        Selecao &= I_AmortizacaoInventario.TaxaColumn.QualifiedName + " as TaxaAmort"

        Dim Comando As String
        ' Left outer joins keep items whose acquisition, amortization, activity or classification
        ' rows are missing, with those columns coming back NULL. The WHERE on the alteration date
        ' still drops items with no alteration at all, because NULL fails any comparison.
        Comando = New [Select](Selecao).From(I_Inventario.Schema).LeftOuterJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).LeftOuterJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn).LeftOuterJoin(I_Actividade.Pk_ActividadesColumn, I_Inventario.Fk_ActividadeColumn).LeftOuterJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn).LeftOuterJoin(I_InventarioAlteracao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).LeftOuterJoin(I_CodAlteracao.Pk_CodAlteracaoColumn, I_InventarioAlteracao.Fk_CodAlteracaoColumn).BuildSqlStatement()

        ' Only DataFim takes part in the filter below: it is an upper bound alone, so alterations
        ' from every year up to the end of Ano are returned together.
        Dim DataInicio As String = CStr(Ano) + "-01-01"
        Dim DataFim As String = CStr(Ano) + "-12-31"

        Dim tip As String = ""
        ' Any tipo other than 2 adds no code condition, so every alteration code is included.
        If tipo = 2 Then
            tip = " and " & I_CodAlteracao.CodigoColumn.QualifiedName & "='DE' "
        End If

        Comando &= " where " & I_InventarioAlteracao.DataColumn.QualifiedName & "<='" & DataFim & "' " & tip
        Comando &= " order by " & I_InventarioAlteracao.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

        Dim dt As DataTable = SQL.Q(BdItem.Main, Comando)

        Return dt
    End Function

    Public Function ListaInventarioAbates(ByVal Ano As Integer) As DataTable
        Dim Selecao As String
        Selecao = I_Inventario.Pk_InventarioColumn.QualifiedName + " as Pk_Inventario,"
        Selecao &= I_Inventario.NumInventarioColumn.QualifiedName + " as NumInventario,"
        Selecao &= I_Inventario.NomeColumn.QualifiedName + " as Nome,"
        Selecao &= I_InventarioAbate.DataColumn.QualifiedName + " as DataAbate,"
        Selecao &= I_InventarioAbate.ReceitaColumn.QualifiedName + " as ValorAbate,"
        Selecao &= I_CodAbate.CodigoColumn.QualifiedName + " as CodAbate,"
        Selecao &= I_Actividade.ActividadeColumn.QualifiedName + " as Actividade,"
        Selecao &= I_ClassificacaoInventario.ClasseColumn.QualifiedName + " as Classe,"
        Selecao &= I_ClassificacaoInventario.TipoColumn.QualifiedName + " as Tipo,"
        Selecao &= I_ClassificacaoInventario.BemColumn.QualifiedName + " as Bem,"
        Selecao &= I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName + " as Fk_codAquisicao,"
        Selecao &= I_InventarioAquisicao.ValorColumn.QualifiedName + " as ValorAquisicao,"
        ' Unlike the alteration listings, no amortization columns are selected here.
        Selecao &= I_Inventario.DataColumn.QualifiedName + " as DataAquisicao "

        Dim Comando As String
        ' Inner joins with the disposal and disposal-code tables. The empty disposal row that
        ' GravaInventario creates has no date (DataHasValue False), so the date range below always
        ' leaves it out.
        Comando = New [Select](Selecao).From(I_Inventario.Schema).InnerJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).InnerJoin(I_Actividade.Pk_ActividadesColumn, I_Inventario.Fk_ActividadeColumn).InnerJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn).InnerJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).InnerJoin(I_CodAbate.Pk_CodAbateColumn, I_InventarioAbate.Fk_CodAbateColumn).BuildSqlStatement()


        Dim DataInicio As String = CStr(Ano) + "-01-01"
        Dim DataFim As String = CStr(Ano) + "-12-31"

        ' The year range applies to the disposal date, both ends inclusive, in the same literal
        ' form as the alteration listings.
        Comando &= " where " & I_InventarioAbate.DataColumn.QualifiedName & ">='" & DataInicio & "' and " & I_InventarioAbate.DataColumn.QualifiedName & "<='" & DataFim & "'"
        Comando &= " order by " & I_InventarioAbate.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

        Dim dt As DataTable = SQL.Q(BdItem.Main, Comando)

        Return dt
    End Function

    Public Function ListaInventarioMapaSintese(ByVal Ano As Integer) As DataTable
        Dim Selecao As String
        ' Builds a summary of the items acquired in one year, with one row per alteration of each
        ' item.
        Selecao = I_Inventario.Pk_InventarioColumn.QualifiedName + " as Pk_Inventario,"
        Selecao &= I_Inventario.NumInventarioColumn.QualifiedName + " as NumInventario,"
        Selecao &= I_Inventario.NomeColumn.QualifiedName + " as Nome,"
        Selecao &= I_InventarioAlteracao.DataColumn.QualifiedName + " as DataAlteracao,"
        Selecao &= I_InventarioAlteracao.ValorAlteracaoColumn.QualifiedName + " as ValorAlteracao,"
        Selecao &= I_InventarioAlteracao.VidaUtilColumn.QualifiedName + " as VidaUtil,"
        Selecao &= I_ClassificacaoInventario.ClasseColumn.QualifiedName + " as Classe,"
        Selecao &= I_ClassificacaoInventario.TipoColumn.QualifiedName + " as Tipo,"
        Selecao &= I_ClassificacaoInventario.BemColumn.QualifiedName + " as Bem,"

        Selecao &= I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName + " as Fk_codAquisicao,"
        Selecao &= I_InventarioAquisicao.ValorColumn.QualifiedName + " as ValorAquisicao,"
        Selecao &= I_Inventario.DataColumn.QualifiedName + " as DataAquisicao,"
        Selecao &= I_AmortizacaoInventario.VidaUtilColumn.QualifiedName + " as VidaUtilAmort,"
        Selecao &= I_AmortizacaoInventario.TaxaColumn.QualifiedName + " as TaxaAmort"

        Dim Comando As String
        ' Left outer joins with alterations, with the year filter on the item's own date rather
        ' than the alteration's. An item acquired in Ano with no alterations still appears once,
        ' with NULL alteration columns.
        Comando = New [Select](Selecao).From(I_Inventario.Schema).LeftOuterJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).LeftOuterJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn).LeftOuterJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn).LeftOuterJoin(I_InventarioAlteracao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).BuildSqlStatement()

        Dim DataInicio As String = CStr(Ano) + "-01-01"
        Dim DataFim As String = CStr(Ano) + "-12-31"

        ' The filter is on I_Inventario.Data, the acquisition date, so an alteration made in a
        ' later year still appears beside an item acquired in Ano.
        Comando &= " where " & I_Inventario.DataColumn.QualifiedName & ">='" & DataInicio & "' and " & I_Inventario.DataColumn.QualifiedName & "<='" & DataFim & "' "
        Comando &= " order by " & I_Inventario.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

        Dim dt As DataTable = SQL.Q(BdItem.Main, Comando)

        Return dt
    End Function

    Public Function CarregaInventarioAbate(ByVal Pk_Inventario As Integer) As I_InventarioAbate
        ' Returns the single disposal row of an item, IsNew when there is none.
        ' ValidaLinhasParaAlterarData and EstaBloqueadoParaAbate use the same lookup.
        Dim i As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
        Return i
    End Function

    Public Function CarregaDocumento(ByVal Fk_SubParteInventario As Integer, ByVal Parte As String) As I_Documento
        ' Documents are linked to any record through the pair (Fk_SubParteInventario,
        ' SubParteInventario). The part label, such as "Alteracao" from GravaInventarioAlteracao,
        ' says which kind of record the key belongs to. ExecuteSingle yields one document even if
        ' several match.
        Return New [Select]().From(I_Documento.Schema).Where(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Fk_SubParteInventario).And(I_Documento.Columns.SubParteInventario).IsEqualTo(Parte).ExecuteSingle(Of I_Documento)

    End Function

    Public Function CarregaDocumentoPk(ByVal Pk_Documento As Integer) As I_Documento
        ' Fetches one document by its own key through a Select rather than the record constructor.
        Return New [Select]().From(I_Documento.Schema).Where(I_Documento.Columns.Pk_Documento).IsEqualTo(Pk_Documento).ExecuteSingle(Of I_Documento)

    End Function

#End Region

    ' ##########################################################################
    '
    '
    '   GRAVAÇÃO DE DADOS
    '   
    '   
    ' 
    ' ##########################################################################

#Region "GRAVACAO DE DADOS"


    ''' <summary>
    ''' Example: closing year Y creates year Y+1, locks Y and makes Y+1 the active year. No I_AnoLog
    ''' row is written here, unlike in GravaAno.
    ''' </summary>
    Public Sub GravaAnoEFechaOAntigo(ByVal Pk_AnoASubstiruir As Integer, ByVal id_UtilizadorQEncerrou As Integer)
        Dim aSubstituir As New I_Ano(Pk_AnoASubstiruir)
        Dim conf As I_Configuracao
        Dim novoAno As New I_Ano()
        ' The new year is the old year plus one and is saved before its key is written into
        ' configuration row 1 as the active year. The old year is locked in the closing user's name.
        novoAno.Ano = aSubstituir.Ano + 1
        novoAno.Save()

        aSubstituir.Bloqueado = True
        ' The lock is saved through the Save overload that takes the closing user's numeric id,
        ' while the other Save calls in this method take none.
        aSubstituir.Save(id_UtilizadorQEncerrou)

        conf = New I_Configuracao(1)
        conf.Fk_Ano = novoAno.Pk_Ano
        conf.Save()
    End Sub

    Public Sub GravaConfiguracoes(ByVal Pk As Integer, ByVal NomeEscola As String, ByVal CodigoEscola As String, _
                                  ByVal Director As String, ByVal Coordenador As String, ByVal Indice100 As Double, _
                                  ByVal Fk_Ano As Integer, ByVal Morada As String, _
                                  ByVal Telefone As String, ByVal Fax As String, ByVal Email As String, _
                                  ByVal Utilizador As String, ByVal Co() As String, ByVal EndPointContab As String, _
                                  ByVal AnoLetivo As Integer, ByVal NIF As String)

        ' Loads the configuration row by Pk (normally 1) and overwrites every listed field, then
        ' saves it with Utilizador. Co must not be Nothing, since its Length is read. Example: a
        ' three-element Co sets CO1 to CO3 and leaves CO4 and CO5 as stored; elements past the
        ' fifth are ignored.
        Dim i As New I_Configuracao(Pk)
        i.NomeEscola = NomeEscola
        i.Fk_Ano = Fk_Ano

        i.CodEscola = CodigoEscola
        i.Director = Director
        i.CoordenadorTecnico = Coordenador
        i.Indice100 = Indice100
        i.Morada = Morada
        i.Telefone = Telefone
        i.FAX = Fax
        i.EMail = Email
        '' CO1 .. CO5
        If Co.Length > 0 Then i.CO1 = Co(0)
        If Co.Length > 1 Then i.CO2 = Co(1)
        If Co.Length > 2 Then i.CO3 = Co(2)
        If Co.Length > 3 Then i.CO4 = Co(3)
        If Co.Length > 4 Then i.CO5 = Co(4)
        i.EPointContab = EndPointContab
        i.AnoLetivo = AnoLetivo
        i.NIF = NIF
        i.Save(Utilizador)

    End Sub

    Public Sub GravaAlteracaoDoInventario(ByVal Pk_InventarioAlteracao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_CodAlteracao As Integer, ByVal data As Date, ByVal ValorAlteracao As Double, ByVal VidaUtil As Integer, ByVal TaxaDeAmortisacao As Integer)


        ' Pk_InventarioAlteracao 0 gives a new alteration row; any other key loads that row, which
        ' is then overwritten field by field.
        Dim a As New I_InventarioAlteracao(Pk_InventarioAlteracao)
        a.Pk_InventarioAlteracao = Pk_InventarioAlteracao
        a.Fk_Inventario = Fk_Inventario
        a.Fk_CodAlteracao = Fk_CodAlteracao
        a.Data = data
        a.ValorAlteracao = ValorAlteracao
        a.VidaUtil = VidaUtil
        ' The rate arrives as an Integer here, while the GravaInventarioAlteracao overloads below
        ' take it as a Double.
        a.TaxaAmortisacao = TaxaDeAmortisacao
        a.Save()

    End Sub

    ''' <summary>
    ''' Saves an item and, the first time, its companion disposal, acquisition and amortization
    ''' rows. It returns the saved item, or Nothing with Mensagem filled when the number is already
    ''' taken by another item. Callers must test for Nothing before using the result.
    ''' </summary>
    Public Function GravaInventario(ByVal Pk_Inventario As Integer, ByVal NumInventario As Integer, ByVal Designacao As String, ByVal Fk_ClassificacaoInventario As Integer, _
                                    ByVal Fk_Local As Integer, ByVal Data As Date, ByVal NumRO As String, ByVal Fk_Actividade As Integer, ByVal ClassificacaoEconomica As String, ByVal ClassificacaoPatrimonial As String, _
                                    ByVal ClassificacaoFuncional As String, ByVal RefMarca As String, ByVal Modelo As String, ByVal Cor As String, ByVal Comprimento As Double, _
                                    ByVal Largura As Double, ByVal Altura As Double, ByVal Observacao As String, ByVal Fk_Fornecedor As Integer, ByVal ImageID As Integer, _
                                    ByVal fkSala As Integer, ByVal fkEdificio As Integer, ByVal fkPiso As Integer, ByVal nome As String, ByVal NumFactura As String, _
                                    ByVal fk_responsavel As Integer, ByVal NumInventarioAntigo As String, ByRef Mensagem As String, ByVal Utilizador As String, ByVal OutrosElementos As String, _
                                    ByVal NotasAdicionais As String, ByVal ValorAquisicao As Double, ByVal FkMotivoAbate As Integer, ByVal ContaSNC As String, ByVal FkCodAq As Integer, ByVal RDF As String, ByVal FkTipoDespesa As Integer, ByVal DataAmortizTotal As System.Nullable(Of Date)) As I_Inventario

        '' remove as horas
        Data = New Date(Data.Year, Data.Month, Data.Day)

        ' Data has already lost its time part at this point, so stored dates match the yyyy-MM-dd
        ' literals that DevListaInventariosIguais and the year listings compare against.
        Mensagem = ""
        ' The duplicate check ignores the record being edited: ExisteNumInventario returns False
        ' when the number belongs to Pk_Inventario itself. On a clash nothing is written at all.
        If ExisteNumInventario(NumInventario, Pk_Inventario) Then
            Mensagem = "Este número de Inventário já Existe"
            Return Nothing
        End If

        ' Pk_Inventario 0 creates a new item; any other key loads that item so every field below
        ' overwrites it.
        Dim n As New I_Inventario(Pk_Inventario)
        n.NumInventario = NumInventario
        n.Designacao = Designacao
        n.Fk_ClassificacaoInventario = Fk_ClassificacaoInventario
        n.Fk_Local = Fk_Local
        n.Fk_Fornecedor = Fk_Fornecedor
        n.FK_Imagem = ImageID
        n.FK_Sala = fkSala
        n.FK_Edificio = fkEdificio
        n.FK_Piso = fkPiso
        n.Nome = nome
        n.Data = Data
        n.NumRequisicaoOficial = NumRO
        n.Fk_Actividade = Fk_Actividade
        n.ClassificacaoEconomica = ClassificacaoEconomica
        n.ClassificacaoFuncional = ClassificacaoFuncional
        n.ClassificacaoPatrimonial = ClassificacaoPatrimonial
        n.RefMarca = RefMarca
        n.Modelo = Modelo
        n.Cor = Cor
        n.Largura = Largura
        n.Comprimento = Comprimento
        n.Altura = Altura
        n.Observacao = Observacao
        n.NumFactura = NumFactura
        n.Fk_Responsavel = fk_responsavel
        n.OutroNumInventario = NumInventarioAntigo
        n.OutrosElementos = OutrosElementos
        n.NotasAdicionais = NotasAdicionais
        n.ContaSNC = ContaSNC
        n.RDF = RDF

        ' When no total-amortization date is given the column is marked empty (NULL) instead of
        ' receiving a default date.
        If Not DataAmortizTotal.HasValue Then
            n.DataAmortizTotalHasValue = False
        Else
            n.DataAmortizTotal = DataAmortizTotal.Value
        End If

        ' The item must be saved first, because the companion rows below take n.Pk_Inventario,
        ' which a new item only has after this insert.
        n.Save(Utilizador)

        '' Criar abate vazio
        Dim ab As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
        ' The empty disposal row has Fk_CodAbate 0, and the rest of this class reads a nonzero
        ' code as disposed. So a new item counts as not disposed, while FkMotivoAbate is already
        ' stored on it.
        If ab.IsNew Then
            ab.Fk_Inventario = n.Pk_Inventario
            ab.Fk_CodAbate = 0
            ab.DataHasValue = False
            ab.Receita = 0
            ab.ClassificacaoReceita = ""
            ab.Fk_MotivoAbate = FkMotivoAbate
            ab.Save()
        End If

        '' Criar Aquisicao vazia
        Dim ainv As New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)
        ' The acquisition row is created only once; when it already exists it is left untouched
        ' here, and later value changes go through GravaInventarioAquisicao.
        If ainv.IsNew Then
            ainv.Fk_Inventario = n.Pk_Inventario
            ainv.Fk_CodAquisicao = FkCodAq
            ainv.Fk_TipoDespesaAquisicao = FkTipoDespesa

            ' ValorAquisicao is written only when this row is first created, per the inline note
            ' taken from the form.
            ainv.Valor = ValorAquisicao  'recuperar valor preenchido no form

            ainv.ValorContrato = 0
            ainv.NumeroRendas = 0
            ainv.DataInicioHasValue = False
            ainv.DataTermoHasValue = False
            ainv.ValorRenda = 0
            ainv.ValorResidual = 0
            ainv.OpcaoCompra = False

            ainv.Save()
        End If

        '' Criar Amortizacao do Invenatario
        Dim ainv2 As New I_ClassificacaoInventario(n.Fk_ClassificacaoInventario)

        ' The amortization row starts from the classification's VidaUtil and TaxaAmortizacao. CInt
        ' rounds halves to even, so a fractional VidaUtil of 2.5 would be stored as 2 and 3.5 as
        ' 4.
        Dim AmInv As New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, n.Pk_Inventario)
        If AmInv.IsNew Then
            AmInv.Fk_Iventario = n.Pk_Inventario
            AmInv.Data = n.Data
            AmInv.Tipo = "Aquisição"
            AmInv.VidaUtil = CInt(ainv2.VidaUtil)
            AmInv.Taxa = ainv2.TaxaAmortizacao

            AmInv.Save()
        End If

        Return n
    End Function

    Public Sub GravaInventarioAquisicao(ByVal Pk_InventarioAquisicao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_CodAquisicao As Integer, ByVal Fk_TipoDespesaAquisicao As Integer, ByVal Valor As Double, ByVal ValorContrato As Double, ByVal NumeroRendas As Integer, ByVal DataInicio As Date, ByVal DataTermo As Date, ByVal ValorRenda As Double, ByVal ValorResidual As Double, ByVal OpcaoCompra As Boolean)
        ' The item is loaded first because its classification and date feed the amortization row
        ' rewritten below.
        Dim inv As New I_Inventario(Fk_Inventario)

        ' The acquisition row is found by Fk_Inventario, not by Pk_InventarioAcquisicao, so this
        ' updates the item's existing row or creates one when none is found.
        Dim a As New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Fk_Inventario)
        a.Fk_Inventario = Fk_Inventario
        a.Fk_CodAquisicao = Fk_CodAquisicao
        a.Fk_TipoDespesaAquisicao = Fk_TipoDespesaAquisicao
        a.Valor = Valor
        a.ValorContrato = ValorContrato
        a.NumeroRendas = NumeroRendas
        a.DataInicio = DataInicio
        a.DataTermo = DataTermo
        a.ValorRenda = ValorRenda
        a.ValorResidual = ValorResidual
        a.OpcaoCompra = OpcaoCompra
        a.Save()

        '' Grava Amortizacao do inventario
        Dim ainv As New I_ClassificacaoInventario(inv.Fk_ClassificacaoInventario)

        ' The amortization row is updated, or created if missing, with the classification's
        ' current life and rate and the acquisition code. Tipo is not set here, so a row first
        ' created by this call has no Tipo value.
        Dim AmInv As New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, inv.Pk_Inventario)
        AmInv.Fk_CodAquisicao = a.Fk_CodAquisicao
        AmInv.Fk_Iventario = inv.Pk_Inventario
        AmInv.Data = inv.Data
        AmInv.VidaUtil = CInt(ainv.VidaUtil)
        AmInv.Taxa = ainv.TaxaAmortizacao

        AmInv.Save()

    End Sub

    Public Sub GravaInventarioAbate(ByVal Pk_InventarioAbate As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_CodAbate As Integer, ByVal Data As Date, ByVal Receita As Double, ByVal ClassificacaoReceita As String, ByVal FkMotivoAbate As Integer, ByVal Utilizador As String)
        ' The disposal row is found by Fk_Inventario, so this normally updates the empty row
        ' GravaInventario created. A nonzero Fk_CodAbate makes the item count as disposed
        ' everywhere else in this class.
        Dim a As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Fk_Inventario)
        a.Fk_Inventario = Fk_Inventario
        a.Fk_CodAbate = Fk_CodAbate
        a.Data = Data
        a.Receita = Receita
        a.ClassificacaoReceita = ClassificacaoReceita
        a.Fk_MotivoAbate = FkMotivoAbate
        a.Save(Utilizador)
    End Sub

    Public Sub GravaFornecedor(ByVal Pk_Fornecedor As Integer, ByVal Nome As String, ByVal NIF As String, ByVal Utilizador As String)
        ' Pk 0 adds a supplier, any other key updates one. NIF uniqueness is not checked here;
        ' ValidaNIFFornecedor is the separate check.
        Dim a As New I_Fornecedor(Pk_Fornecedor)
        a.Nome = Nome
        a.NIF = NIF
        a.Save(Utilizador)
    End Sub

    Public Sub GravaLocal(ByVal Pk_Local As Integer, ByVal Designacao As String, ByVal Fk_Responsavel As Integer)
        Dim a As New I_Local(Pk_Local)
        a.Designacao = Designacao
        a.Fk_Responsavel = Fk_Responsavel
        ' Saved without a user name, unlike the supplier and responsible records.
        a.Save()
    End Sub

    Public Sub GravaResponsavel(ByVal Pk_Responsavel As Integer, ByVal Nome As String, ByVal NIF As String, ByVal Utilizador As String)
        Dim a As New I_Responsavel(Pk_Responsavel)
        a.Nome = Nome
        a.NIF = NIF
        a.Save(Utilizador)

    End Sub


    ''' <summary>
    ''' Saves an alteration and attaches any new documents to it. VidaUtil is converted with CInt,
    ''' which rounds halves to even (2.5 becomes 2, 3.5 becomes 4).
    ''' </summary>
    Public Sub GravaInventarioAlteracao(ByVal Pk_InventarioAlteracao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_TipoAlteracao As Integer, ByVal Data As Date, ByVal ValorAlteracao As Double, ByVal VidaUtil As Double, ByVal TaxaAmortisacao As Double, ByVal ListaDocumentos As List(Of DTODocumento))

        Dim a As New I_InventarioAlteracao(Pk_InventarioAlteracao)
        a.Fk_Inventario = Fk_Inventario
        a.Fk_CodAlteracao = Fk_TipoAlteracao
        a.Data = Data
        a.ValorAlteracao = ValorAlteracao
        a.VidaUtil = CInt(VidaUtil)
        a.TaxaAmortisacao = TaxaAmortisacao
        a.Save()
        ' Documents are added only after Save, so a new alteration already has its key. They are
        ' labelled "Alteracao" to match the part name DaDocumentos and CarregaDocumento query
        ' with. Each DTO inserts a new document; documents already stored are neither compared nor
        ' removed.
        If ListaDocumentos IsNot Nothing Then
            For Each i As DTODocumento In ListaDocumentos
                Dim d As I_Documento = New I_Documento()
                d.Fk_SubParteInventario = a.Pk_InventarioAlteracao
                d.Documento = i.Documento
                d.SubParteInventario = "Alteracao"
                d.NomeDocumento = i.NomeDocumento
                d.Save()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same update as the overload above but without documents, and saved with Utilizador.
    ''' </summary>
    Public Sub GravaInventarioAlteracao(ByVal Pk_InventarioAlteracao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_TipoAlteracao As Integer, ByVal Data As Date, ByVal ValorAlteracao As Double, ByVal VidaUtil As Double, ByVal TaxaAmortisacao As Double, ByVal Utilizador As String)

        Dim a As New I_InventarioAlteracao(Pk_InventarioAlteracao)
        a.Fk_Inventario = Fk_Inventario
        a.Fk_CodAlteracao = Fk_TipoAlteracao
        a.Data = Data
        a.ValorAlteracao = ValorAlteracao
        a.VidaUtil = CInt(VidaUtil)
        a.TaxaAmortisacao = TaxaAmortisacao
        a.Save(Utilizador)
    End Sub


#End Region

    ' ##########################################################################
    '
    '
    '   APAGAR DADOS
    '   
    '   
    ' 
    ' ##########################################################################


    Public Sub ApagarFornecedor(ByVal Pk_Fornecedor As Integer)
        ' Deletes the supplier by key with no reference check; VerificaSepodeApagarFornecedor is
        ' the separate test for items still pointing at it.
        ActiveRecord(Of I_Fornecedor).Delete(Pk_Fornecedor)
    End Sub

    Public Sub ApagarInventario(ByVal Pk_Inventario As Integer)
        '' apagar primeiro nas tabelas que estao ligadas a tabela do Inventario (para não falhar a restrição de FK)
        ''Quando apagar um inventário, apagar primeiro todas as linhas ligadas em tabelas filhas
        ActiveRecord(Of I_AmortizacaoInventario).Delete(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)
        ActiveRecord(Of I_InventarioAbate).Delete(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
        ActiveRecord(Of I_InventarioAquisicao).Delete(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)

        ' Alterations are loaded and deleted one by one by key, while the other child tables are
        ' deleted in one call each by their inventory column.
        Dim a As New I_InventarioAlteracaoCollection
        a.Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario)
        a.Load()
        For Each ia As I_InventarioAlteracao In a
            ActiveRecord(Of I_InventarioAlteracao).Delete(ia.Pk_InventarioAlteracao)
        Next

        ' The item itself is deleted last, after all three child tables and its alterations.
        ActiveRecord(Of I_Inventario).Delete(Pk_Inventario)
    End Sub

    Public Sub ApagarLocal(ByVal Pk_Local As Integer)
        ActiveRecord(Of I_Local).Delete(Pk_Local)
    End Sub

    Public Sub ApagarResponsavel(ByVal Pk_Responsavel As Integer)
        ActiveRecord(Of I_Responsavel).Delete(Pk_Responsavel)
    End Sub

    Public Sub ApagarInventarioAlteracao(ByVal Pk_InventarioAlteracao As Integer)
        ' No lock check is made here; PodeApagarLinhaAlteracao reports whether the row belongs to
        ' a locked year.
        ActiveRecord(Of I_InventarioAlteracao).Delete(Pk_InventarioAlteracao)
    End Sub

    ' ##########################################################################
    '
    '
    '   VERIFICAÇÃO DE DADOS ANTES DE APAGAR OU ANTES DE INCLUIR
    '   
    '   
    ' 
    ' ##########################################################################

    Public Function VerificaResponsavelNaLocal(ByVal Fk_Responsavel As Integer) As Boolean


        ' Returns True when at least one location names this responsible, meaning the responsible
        ' is in use.
        Dim r As New I_LocalCollection
        r.Where(I_Local.Columns.Fk_Responsavel, Fk_Responsavel)
        r.Load()

        If r.Count = 0 Then Return False

        Return True
    End Function

    Public Function VerificaSepodeApagarFornecedor(ByVal Fk_Fornecedor As Integer) As Boolean

        ' Returns True only when no item references the supplier. Every matching item is loaded
        ' just to be counted.
        Dim r As New I_InventarioCollection
        r.Where(I_Inventario.Columns.Fk_Fornecedor, Fk_Fornecedor)
        r.Load()

        If r.Count = 0 Then Return True


        Return False
    End Function

    Public Function VerificaSePodeApagarLocal(ByVal Pk_Local As Integer) As Boolean

        ' Loads the first item at this location; Pk_Inventario 0 means none was found, so the
        ' location may be deleted.
        Dim r As New I_Inventario(I_Inventario.Columns.Fk_Local, Pk_Local)

        If r.Pk_Inventario = 0 Then Return True

        Return False

    End Function

    Public Function VerificaSePodeCriarCodigoInventario(ByVal Numero As Integer) As Boolean
        ' True when no item uses the number yet, with no exception for the item being edited;
        ' ExisteNumInventario is the variant that excludes the item itself.
        Dim r As New I_Inventario(I_Inventario.Columns.NumInventario, Numero)

        If r.Pk_Inventario = 0 Then Return True

        Return False
    End Function

    Public Function ExisteNumInventario(ByVal Numero As Integer, ByVal Pk_Inventario As Integer) As Boolean
        ' Example: if item key 5 holds number 100, the call (100, 5) returns False because the
        ' number is its own, while (100, 0) or (100, 7) return True.
        Dim r As New I_Inventario(I_Inventario.Columns.NumInventario, Numero)
        If r.IsNew Then Return False
        If (Not r.IsNew) And (r.Pk_Inventario = Pk_Inventario) Then Return False

        Return True
    End Function

    Public Function ValidaNIFResponsavel(ByVal NIF As String) As Boolean
        ' True only when no responsible has this NIF. A responsible being edited that keeps its
        ' own NIF also counts as a match and gives False.
        Dim r As New I_ResponsavelCollection
        r.Where(I_Responsavel.Columns.NIF, NIF)
        r.Load()

        If r.Count = 0 Then Return True

        Return False
    End Function


    Public Function ValidaNIFFornecedor(ByVal NIF As String) As Boolean
        ' Same rule as ValidaNIFResponsavel, applied to suppliers.
        Dim r As New I_FornecedorCollection
        r.Where(I_Fornecedor.Columns.NIF, NIF)
        r.Load()

        If r.Count = 0 Then Return True

        Return False
    End Function

    Public Function DaDocumentos(ByVal Pk As Integer, ByVal parte As String) As I_DocumentoCollection
        ' Returns every document stored under the given record key and part label, using the same
        ' pair as CarregaDocumento.
        Dim docs As I_DocumentoCollection = New [Select]().From(I_Documento.Schema).
            Where(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Pk).
            And(I_Documento.Columns.SubParteInventario).IsEqualTo(parte).
            ExecuteAsCollection(Of I_DocumentoCollection)
        Return docs

    End Function
    Public Sub GravaDocumento(ByVal Pk As Integer, ByVal Ficheiro As Byte(), ByVal NomeDoDoc As String, ByVal Parte As String, ByVal Utilizador As String)
        ' Each call inserts a new document row; an existing document with the same name or part is
        ' not replaced.
        Dim d As New I_Documento()
        d.Fk_SubParteInventario = Pk
        d.SubParteInventario = Parte
        d.NomeDocumento = NomeDoDoc
        d.Documento = Ficheiro
        d.Save(Utilizador)
    End Sub
    Public Sub ApagaDocumento(ByVal Pk_Doc As Integer)
        ActiveRecord(Of I_Documento).Delete(Pk_Doc)
    End Sub

    Public Sub VerificaAmortizacaoInventario(ByVal Pk_Inventario As Integer, ByVal Data As Date, ByVal Fk_ClassificacaoInventario As Integer)
        ' Create-only: if the item already has an amortization row the method returns at once,
        ' leaving it untouched.
        Dim AmortInv As New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)

        If AmortInv.IsNew = False Then
            Return
        End If

        Dim ClassInventario As New I_ClassificacaoInventario(Fk_ClassificacaoInventario)

        AmortInv.Fk_Iventario = Pk_Inventario

        AmortInv.Data = Data
        AmortInv.Tipo = "Aquisição"
        ' The new row takes the classification's VidaUtil (CInt, halves to even) and
        ' TaxaAmortizacao, and the same Tipo text GravaInventario uses.
        AmortInv.VidaUtil = CInt(ClassInventario.VidaUtil)
        AmortInv.Taxa = ClassInventario.TaxaAmortizacao

        AmortInv.Save()

    End Sub

    Public Sub VerificaAmortizacaoTaxaInventario(ByVal Pk_Inventario As Integer, ByVal Data As Date, ByVal Fk_ClassificacaoInventario As Integer)
        ' Unlike VerificaAmortizacaoInventario, this always overwrites, so an existing row gets
        ' the classification's current life and rate and Tipo is reset to "Aquisição".
        Dim AmortInv As New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)
        Dim ClassInventario As New I_ClassificacaoInventario(Fk_ClassificacaoInventario)

        AmortInv.Fk_Iventario = Pk_Inventario

        AmortInv.Data = Data
        AmortInv.Tipo = "Aquisição"
        AmortInv.VidaUtil = CInt(ClassInventario.VidaUtil)
        AmortInv.Taxa = ClassInventario.TaxaAmortizacao

        AmortInv.Save()
    End Sub

    ''' <summary>
    ''' Devolve lista de Inventarios que nao estão na Tabela de Amortizacoes
    ''' </summary>
    ''' <returns>List(Of DTOInventario)</returns>
    Public Function DevListaInventarioSemAmortizacao() As List(Of DTOInventario)
        ' Collects items that have no amortization row; VerificaAssociaInventarioAmortizacao
        ' creates rows for them.
        Dim Lst As New List(Of DTOInventario)

        '' SELECT PK_Inventario,Fk_ClassificacaoInventario,Data 
        ''            FROM I_Inventario LEFT JOIN I_AmortizacaoInventario ON I_Inventario.Pk_Inventario=I_AmortizacaoInventario.Fk_Iventario
        ''            WHERE I_AmortizacaoInventario.Fk_Iventario IS NULL

        Dim Comando As String
        ' FkInv comes from the amortization side and is NULL on unmatched rows. The
        ' Fk_ClassificacaoInventario column is selected without an alias, so it is read back under
        ' its own column name.
        Dim Sl() As String = {I_Inventario.Pk_InventarioColumn.QualifiedName & " AS PkInv", I_Inventario.Columns.Fk_ClassificacaoInventario, I_Inventario.DataColumn.QualifiedName & " AS DataAq", I_AmortizacaoInventario.Fk_IventarioColumn.QualifiedName & " AS FkInv"}
        Comando = New [Select](Sl).From(I_Inventario.Schema).LeftOuterJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn).BuildSqlStatement()
        Comando &= " WHERE " & I_AmortizacaoInventario.Fk_IventarioColumn.QualifiedName & " IS NULL"
        Dim dt As DataTable = SQL.Q(BdItem.Main, Comando)

        ' Data0 is the fallback for items with no acquisition date. Such items get an amortization
        ' row dated Data0 when VerificaAssociaInventarioAmortizacao runs.
        Dim Data0 As Date = New Date(1900, 1, 1)
        For Each dw As DataRow In dt.Rows
            '' Preencher listas
            Dim FkInv As Integer = dw.Try("FkInv", 0)
            Dim Pkinv As Integer = dw.Try("PkInv", 0)
            Dim Data As Date = dw.Try("DataAq", Data0)
            Dim Fk_ClassificacaoInventario As Integer = dw.Try(I_Inventario.Columns.Fk_ClassificacaoInventario, 0)

            Dim dd As New DTOInventario
            dd.Pk_Inventario = Pkinv
            dd.Data = Data
            dd.Fk_ClassificacaoInventario = Fk_ClassificacaoInventario

            ' Repeats the IS NULL filter in code: only rows whose FkInv read back as the fallback
            ' 0 are kept.
            If FkInv = 0 Then
                Lst.Add(dd)
            End If
        Next


        Return Lst

    End Function

    ''' <summary>
    ''' Cria a relacao correta entre os inventarios e As Amortizacoes
    ''' </summary>
    Public Sub VerificaAssociaInventarioAmortizacao()
        ' Each listed item gets a row through the create-only VerificaAmortizacaoInventario, so a
        ' second run finds no items and changes nothing.
        Dim lst As List(Of DTOInventario) = DevListaInventarioSemAmortizacao()
        For Each e As DTOInventario In lst
            VerificaAmortizacaoInventario(e.Pk_Inventario, e.Data, e.Fk_ClassificacaoInventario)
        Next

    End Sub


    ''' <summary>
    ''' Verifica o Nr dos Inventarios Desordenados e Reordena-os
    ''' </summary>
    Public Sub ReordernarInventarios()
        ' Renumbers items so their numbers run consecutively from the lowest one, closing gaps and
        ' separating repeats.
        Dim c As New I_InventarioCollection
        c.OrderByAsc(I_Inventario.Columns.NumInventario)
        c.Load()

        Dim Lst As I_InventarioCollection = New I_InventarioCollection
        Dim ant As Integer = 0
        Dim NumFinal As Integer

        For Each d As I_Inventario In c
            NumFinal = 0

            ' The first item keeps its number, since ant is 0 there; each later one must equal the
            ' previous number plus one or is renumbered. Example: 5, 7, 7, 10 become 5, 6, 7, 8.
            ' Only the changed items are added to Lst.
            If Not ant = 0 And Not ant + 1 = d.NumInventario Then
                d.NumInventario = ant + 1
                Lst.Add(d)

                NumFinal = d.NumInventario

            Else
                NumFinal = d.NumInventario
            End If

            ant = NumFinal
        Next

        ' Only renumbered items are saved. Numbers copied elsewhere, such as NumInventario in
        ' conference errors or NumInv in the Verificacoes text that BemFoiConferido searches, are
        ' not changed by this method.
        Lst.BatchSave()
    End Sub


    ' ##########################################################################
    '
    '
    '   EDIFICIOS , PISOS E SALAS
    '   
    '   
    ' 
    ' ##########################################################################

#Region "EDIFICIOS E PISOS E SALAS"
    '' *******************************
    '' EDIFICIOS
    '' *******************************

    Public Function CarregaEdificios() As List(Of I_Edificio)
        Dim lst As I_EdificioCollection = New I_EdificioCollection
        lst.Load()
        ' GetList turns the loaded collection into a plain List for callers.
        Return lst.GetList
    End Function

    Public Function DevolveNomeEdificio(ByVal Pk As Integer) As String
        Dim c As New I_Edificio(Pk)
        ' An unknown key yields a new record, so the text returned is its default rather than an
        ' error; the same holds for DevolveNomePiso and DevolveNomeSala.
        Return c.Descricao
    End Function

    Public Function DevolveEdificio(ByVal Pk As Integer) As I_Edificio
        ' Returns the record even when the key is unknown (IsNew). The location listings read its
        ' Descricao and Fk_Entidade without testing that.
        Return New I_Edificio(Pk)
    End Function

    '' *******************************
    '' PISOS
    '' *******************************

    Public Function DevolveNomePiso(ByVal Pk As Integer) As String
        Dim c As New I_Piso(Pk)
        Return c.Descricao
    End Function

    Public Function DevolveNomeSala(ByVal Pk As Integer) As String
        Dim c As New I_Sala(Pk)
        Return c.Descricao
    End Function

    Public Function CarregaPiso() As List(Of I_Piso)
        Dim lst As I_PisoCollection = New I_PisoCollection
        lst.Load()
        Return lst.GetList
    End Function

    Public Function CarregaPisoEdificio(ByVal FK_Edificio As Integer) As I_PisoCollection

        Dim lst As New I_PisoCollection
        ' Floors of one building; CarregaSalaPiso does the same for rooms of one floor.
        lst.Where(I_Piso.Columns.FK_Edificio, FK_Edificio)
        lst.Load()

        Return lst
    End Function

    Public Function CarregaSala() As List(Of I_Sala)
        Dim lst As I_SalaCollection = New I_SalaCollection
        lst.Load()
        Return lst.GetList
    End Function

    Public Function CarregaSalaPiso(ByVal FK_Piso As Integer) As I_SalaCollection

        Dim lst As New I_SalaCollection
        lst.Where(I_Sala.Columns.FK_Piso, FK_Piso)
        lst.Load()

        Return lst

    End Function


    '' *******************************
    '' DELETE EDIFICIOS E PISOS E SALAS
    '' *******************************


    Public Sub DeleteEdificio(ByVal id As Integer)
        ' These single deletes do not cascade. DeleteEdificioTotal and DeletePisoSalas remove the
        ' children first, and the PodeApagar* functions are the reference checks.
        ActiveRecord(Of I_Edificio).Delete(id)
    End Sub

    Public Sub DeletePiso(ByVal id As Integer)
        ActiveRecord(Of I_Piso).Delete(id)
    End Sub

    Public Sub DeleteSala(ByVal id As Integer)
        ActiveRecord(Of I_Sala).Delete(id)
    End Sub

    ''Apaga Edificios e Pisos e Salas Associados

    Public Sub DeleteEdificioTotal(ByVal PK_Edificio As Integer)

        ''Itera todos os pisos

        Dim Lst As I_PisoCollection = New I_PisoCollection().Where(I_Piso.Columns.FK_Edificio, PK_Edificio)
        ' Cascades downward: for each floor of the building, DeletePisoSalas deletes its rooms and
        ' then the floor, and the building goes last. No reference or conference checks run here.
        Lst.Load()

        For Each Piso As I_Piso In Lst
            DeletePisoSalas(Piso.PK_Piso)
        Next

        ActiveRecord(Of I_Edificio).Delete(PK_Edificio)

    End Sub

    Public Sub DeletePisoSalas(ByVal PK_Piso As Integer)
        ' Rooms first, then the floor, so no room is left pointing at a deleted floor.
        Dim Lst As I_SalaCollection = New I_SalaCollection().Where(I_Sala.Columns.FK_Piso, PK_Piso)
        Lst.Load()

        For Each Sala As I_Sala In Lst
            ActiveRecord(Of I_Sala).Delete(Sala.PK_Sala)
        Next

        ActiveRecord(Of I_Piso).Delete(PK_Piso)

    End Sub

    '' *******************************
    ''SAVE EDIFICIOS E PISOS
    '' *******************************

    Public Sub SaveEdificio(ByVal n As I_Edificio)
        ' Saves the record as given, without a user name; the overload below records Utilizador.
        n.Save()
    End Sub

    Public Function SaveEdificio(ByVal PK_Edificio As Integer, ByVal Descricao As String, ByVal FK_Entidade As Integer, ByVal Utilizador As String) As I_Edificio

        ' Loads by the key column, so key 0 or an unknown key gives a new record and the save
        ' inserts it. SavePiso, SaveSala and SaveEntidade follow the same pattern.
        Dim n As New I_Edificio(I_Edificio.Columns.PK_Edificio, PK_Edificio)

        n.PK_Edificio = PK_Edificio
        n.Descricao = Descricao
        n.Fk_Entidade = FK_Entidade

        n.Save(Utilizador)
        Return n
    End Function

    Public Sub SavePiso(ByVal n As I_Piso)
        n.Save()
    End Sub

    Public Function SavePiso(ByVal PK_Piso As Integer, ByVal Descricao As String, ByVal FK_Edificio As Integer, ByVal Utilizador As String) As I_Piso
        Dim n As New I_Piso(I_Piso.Columns.PK_Piso, PK_Piso)

        n.PK_Piso = PK_Piso
        n.Descricao = Descricao
        n.FK_Edificio = FK_Edificio

        n.Save(Utilizador)
        Return n
    End Function

    Public Sub SaveSala(ByVal n As I_Sala)
        n.Save()
    End Sub

    Public Function SaveSala(ByVal Pk_Sala As Integer, ByVal Descricao As String, ByVal FK_Piso As Integer, ByVal Utilizador As String) As I_Sala
        Dim n As New I_Sala(I_Sala.Columns.PK_Sala, Pk_Sala)

        n.PK_Sala = Pk_Sala
        n.Descricao = Descricao
        n.FK_Piso = FK_Piso


        n.Save(Utilizador)
        Return n
    End Function

    '' *******************************
    ''VERIFICA SE EDIFICIOS PISOS E SALAS EXISTEM
    '' *******************************

    Public Function VerificaEdificioExiste(ByVal designacao As String) As Boolean
        ' Exact match on Descricao across all buildings; any building with that text makes it
        ' True, whatever its entity.
        Dim e As New I_Edificio(I_Edificio.Columns.Descricao, designacao)
        If e.IsNew Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function VerificaPisoExiste(ByVal designacao As String) As Boolean
        ' Matches the floor description across every building, not only within one.
        Dim e As New I_Piso(I_Piso.Columns.Descricao, designacao)

        If e.IsNew Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function VerificaSalaExiste(ByVal designacao As String) As Boolean
        ' Matches the room description across every floor.
        Dim e As New I_Sala(I_Sala.Columns.Descricao, designacao)
        If e.IsNew Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

    ' ##########################################################################
    '
    '
    '   IMAGENS
    '   
    '   
    ' 
    ' ##########################################################################


#Region "IMAGENS"

    Public Function GuardaImagemInventario(ByVal pkImagem As Integer, ByVal pkInventario As Integer, ByVal image As Byte(), ByVal Utilizador As String) As Integer
        ' The image is saved first so it has a key, and the item is then pointed at it and saved
        ' with Utilizador. With pkImagem 0 a new image row is added, and the one the item pointed
        ' to before is left in place.
        Dim img As New I_Imagem(pkImagem)
        img.Imagem = image
        img.Save()
        Dim inv As New I_Inventario(pkInventario)
        inv.FK_Imagem = img.PK_Imagem
        inv.Save(Utilizador)
        Return img.PK_Imagem
    End Function

    Public Function DaFotoLogotipo(ByVal idImage As Integer) As IDataReader
        ' Returns an open reader with the image bytes as Content and an empty ContentType column.
        ' The caller owns the reader and must close it, which also frees the connection.
        Dim Rd As IDataReader = New [Select](I_Imagem.Columns.Imagem & " AS [Content], '' AS ContentType").From(I_Imagem.Schema).Where(I_Imagem.Columns.PK_Imagem).IsEqualTo(idImage).ExecuteReader()
        Return Rd
    End Function

    Public Function ListaInventarios(ByVal nInventario As Integer) As List(Of I_Inventario)
        ' Returns at most 100 items numbered at or below nInventario, highest first: the page of
        ' numbers ending at nInventario.
        Dim Lst As List(Of I_Inventario) = New [Select]("TOP 100 *").From(I_Inventario.Schema).Where(I_Inventario.Columns.NumInventario).IsLessThanOrEqualTo(nInventario).OrderDesc(I_Inventario.Columns.NumInventario).ExecuteAsCollection(Of I_InventarioCollection).GetList()
        Return Lst
    End Function


    Public Function ListarLocaisComResponsavel() As List(Of LocalEResponsavel)

        ''Query 
        '' SELECT I_Local.Pk_Local,I_Local.Designacao,I_Responsavel.Nome,I_Local.Fk_Responsavel
        '' FROM I_Local INNER JOIN I_Responsavel ON I_Local.Fk_Responsavel=I_Responsavel.Pk_Responsavel

        Dim Sl() As String = {I_Local.Columns.Pk_Local, I_Local.Columns.Designacao, I_Responsavel.Columns.Nome, I_Local.Columns.Fk_Responsavel}
        ' The inner join drops locations whose responsible is missing. CStr and CInt below throw
        ' on NULL values, so the four columns must be filled.
        Dim dt As DataTable = New [Select](Sl).From(I_Local.Schema).InnerJoin(I_Responsavel.Pk_ResponsavelColumn, I_Local.Fk_ResponsavelColumn).ExecuteDataSet().Tables(0)

        Dim lst As List(Of LocalEResponsavel) = New List(Of LocalEResponsavel)

        For Each dw As DataRow In dt.Rows
            lst.Add(New LocalEResponsavel(CStr(dw(I_Local.Columns.Designacao)), CInt(dw(I_Local.Columns.Pk_Local)), CStr(dw(I_Responsavel.Columns.Nome)), CInt(dw(I_Local.Columns.Fk_Responsavel))))
        Next

        Return lst

    End Function


    ''' <summary>
    ''' Searches items by free text, date range, number range and disposal state, with key-set
    ''' paging on NumInventario. It returns one DTO per item, even when the disposal join yields
    ''' several rows.
    ''' </summary>
    Public Function ListarInventarioAvancado(ByVal Procura As String, ByVal n As Integer, ByVal pos As Integer, ByVal abates As Boolean, ByVal pordata As Boolean, ByVal datai As Date, ByVal dataf As Date, ByVal pornumero As Boolean, ByVal ninicial As Integer, ByVal nfinal As Integer) As List(Of DTOInventario)

        ' The search text is escaped before being spliced into the LIKE patterns below.
        Procura = UtilService.SQLEscapeString(Procura)

        Dim Maior As String = "<"
        Dim topn As String = "top " & CStr(n) & " "

        ' Paging: pos 0 gives NumInventario > 0, the first page; any other pos gives NumInventario
        ' < pos. Passing the smallest number shown therefore fetches the next n items, given the
        ' descending order.
        If pos = 0 Then Maior = ">"
        ' n = -1 drops the TOP clause so every matching row is returned.
        If n = -1 Then topn = "" ' displayAll

        '*************************************************
        'Query
        '*************************************************

        Dim DataInicio As String = datai.ToString("yyyy-MM-dd")
        Dim DataFim As String = dataf.ToString("yyyy-MM-dd")
        ''***************************

        Dim Selecao As String = topn
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Pk_Inventario & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.NumInventario & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Nome & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Designacao & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Data & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Imagem & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Edificio & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Piso & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Sala & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Fk_ClassificacaoInventario & ","
        Selecao &= Tables.I_InventarioAbate & "." & I_InventarioAbate.Columns.Fk_CodAbate & ","
        Selecao &= I_Edificio.DescricaoColumn.QualifiedName & " as NomeEdificio,"
        Selecao &= I_Piso.DescricaoColumn.QualifiedName & " as NomePiso,"
        Selecao &= I_Sala.DescricaoColumn.QualifiedName & " as NomeSala"

        Dim Q As String = New [Select](Selecao).From(I_Inventario.Schema).
                LeftOuterJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).
                LeftOuterJoin(I_Edificio.PK_EdificioColumn, I_Inventario.FK_EdificioColumn).
                LeftOuterJoin(I_Piso.PK_PisoColumn, I_Inventario.FK_PisoColumn).
                LeftOuterJoin(I_Sala.PK_SalaColumn, I_Inventario.FK_SalaColumn).
                BuildSqlStatement()

        Dim SelAbate As String = ""
        If abates Then
            ' With abates set, only items with a nonzero disposal code, that is disposed items,
            ' are kept.
            SelAbate = " and (" & I_InventarioAbate.Columns.Fk_CodAbate & ">0) "
        End If

        Dim Wherego As String = ""
        If pordata Then
            ' The item date range is inclusive at both ends and uses the yyyy-MM-dd text formatted
            ' above.
            Wherego = " and " & I_Inventario.DataColumn.QualifiedName & ">='" + DataInicio + "' and " & I_Inventario.DataColumn.QualifiedName + "<='" + DataFim + "' "

        End If

        Dim QProcura As String = ""
        If Procura <> "" Then

            ' Matches the text anywhere in the building, floor or room names or the item name. The
            ' clause ends with " and " so it joins onto the numbering condition added after it.
            QProcura = "(" & I_Edificio.DescricaoColumn.QualifiedName & " like '%" & Procura + "%' or " & I_Piso.DescricaoColumn.QualifiedName & " like '%" & Procura & "%' or "
            QProcura &= I_Sala.DescricaoColumn.QualifiedName & " like '%" & Procura & "%' or " & I_Inventario.NomeColumn.QualifiedName & " like '%" & Procura & "%') and "

        End If

        Dim WhereProcura = QProcura

        '  Inventario de Numero - De a

        Dim WherePorNumero As String = ""

        ' Number filtering needs a positive start. Ends given in reverse are swapped: start 50 and
        ' end 10 give 10 to 50, and start 50 with end 0 gives 0 to 50.
        If ninicial <= 0 Then pornumero = False

        If pornumero Then
            ' ativa a opção
            Dim aux As Integer
            If nfinal < ninicial Then
                aux = ninicial
                ninicial = nfinal
                nfinal = aux
            End If

            If ninicial < 0 Then ninicial = 0

            WherePorNumero = " and (" & I_Inventario.NumInventarioColumn.QualifiedName & ">=" & CStr(ninicial) & " and " & I_Inventario.NumInventarioColumn.QualifiedName & "<=" & CStr(nfinal) & ")"
            If nfinal <= 0 Then
                WherePorNumero = " and (" & I_Inventario.NumInventarioColumn.QualifiedName & ">=" & CStr(ninicial) & ")"
            End If

        End If

        ' The WHERE reads " where " + search clause + number paging condition, followed by the
        ' disposal, date and number-range clauses, each of which begins with " and ".
        Q &= " where " & WhereProcura & " "
        Q &= " " & I_Inventario.Columns.NumInventario & Maior & CStr(pos) & " "
        Q &= SelAbate & Wherego & WherePorNumero

        Q &= " order by " & I_Inventario.Columns.NumInventario & " desc"

        Dim dt As DataTable = SQL.Q(BdItem.Main, Q)

        Dim Lst As List(Of DTOInventario) = New List(Of DTOInventario)
        Dim Dico As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

        For Each dw As DataRow In dt.Rows
            Dim n1 As Integer = dw.Try(I_Inventario.Columns.Pk_Inventario, 0)
            ' Dico keeps the first row per item key. TOP counts joined rows before this step, so a
            ' page can hold fewer than n distinct items.
            If Dico.ContainsKey(n1) = False Then
                Dico.Add(n1, n1)
                Dim dto As New DTOInventario(dw)
                ' TemAbate follows the same rule as the abates filter: a disposal code above 0.
                dto.TemAbate = dw.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0) > 0
                Lst.Add(dto)
            End If
        Next
        Return Lst

    End Function

    ''' <summary>
    ''' Lists items at a building, floor or room chosen by key, with paging as in
    ''' ListarInventarioAvancado, and gives each DTO a readable location text.
    ''' </summary>
    Public Function ListarInventarioLocalizacao(ByVal PK_Edificio As Integer, ByVal PK_Piso As Integer, ByVal PK_Sala As Integer, ByVal locCompleta As Boolean, ByVal n As Integer, ByVal pos As Integer) As List(Of DTOInventario)

        locCompleta = False

        Dim maior As String = "<"
        Dim topn As String = "top " & CStr(n) & " "

        If pos = 0 Then maior = ">"
        If n = -1 Then topn = "" ' displayAll

        Dim Selecao As String
        Selecao = topn & Tables.I_Inventario & "." & I_Inventario.Columns.Pk_Inventario & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.NumInventario & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Nome & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Designacao & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Data & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Imagem & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Edificio & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Piso & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Sala & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Fk_ClassificacaoInventario & ","
        Selecao &= Tables.I_InventarioAbate & "." & I_InventarioAbate.Columns.Fk_CodAbate & ","

        Selecao &= I_Edificio.DescricaoColumn.QualifiedName & " as NomeEdificio,"
        Selecao &= I_Piso.DescricaoColumn.QualifiedName & " as NomePiso,"
        Selecao &= I_Sala.DescricaoColumn.QualifiedName & " as NomeSala"

        Dim sCampos As String
        sCampos = New [Select](Selecao).From(I_Inventario.Schema).LeftOuterJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn). _
                LeftOuterJoin(I_Edificio.PK_EdificioColumn, I_Inventario.FK_EdificioColumn). _
                LeftOuterJoin(I_Piso.PK_PisoColumn, I_Inventario.FK_PisoColumn). _
                LeftOuterJoin(I_Sala.PK_SalaColumn, I_Inventario.FK_SalaColumn). _
                BuildSqlStatement()

        Dim Wherego As String

        Wherego = " where " & I_Inventario.Columns.NumInventario & maior & CStr(pos) & " "

        sCampos &= Wherego

        ' A key of 0 or less adds no condition at that level. The filters apply to the joined
        ' location tables, so an item whose stored key has no matching location row is left out
        ' when that level is filtered.
        If PK_Edificio > 0 Then
            sCampos &= " and " & I_Edificio.Columns.PK_Edificio & " = " & CStr(PK_Edificio)
        End If
        If PK_Piso > 0 Then
            sCampos &= " and " & I_Piso.Columns.PK_Piso & "=" & CStr(PK_Piso)
        End If
        If PK_Sala > 0 Then
            sCampos &= " and " & I_Sala.Columns.PK_Sala & "=" & CStr(PK_Sala)
        End If

        sCampos &= " order by " & I_Inventario.Columns.NumInventario & " desc"
        Dim dt As DataTable = SQL.Q(BdItem.Main, sCampos)

        Dim Lst As List(Of DTOInventario) = New List(Of DTOInventario)
        Dim Dico As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

        Dim ent As I_Entidade

        ' The entity is taken from the PK_Edificio argument, not from each row, so every DTO gets
        ' the same entity suffix.
        Dim ed As I_Edificio = DevolveEdificio(PK_Edificio)

        ent = CarregaEntidadePorPk(ed.Fk_Entidade)

        Dim Entidade As String = ""

        If ent IsNot Nothing Then
            Entidade = ent.NomeEntidade
        End If

        If Entidade <> "" Then Entidade = " - " & Entidade

        For Each dw As DataRow In dt.Rows
            Dim n1 As Integer = dw.Try(I_Inventario.Columns.Pk_Inventario, 0)
            If Dico.ContainsKey(n1) = False Then
                Dico.Add(n1, n1)
                Dim dto As New DTOInventario(dw)
                Dim sEdificio As String = dw.Try("NomeEdificio", "")
                Dim sPiso As String = dw.Try("NomePiso", "")
                Dim Ssala As String = dw.Try("NomeSala", "")
                If Not String.IsNullOrWhiteSpace(sPiso) Then sPiso = " - " & sPiso
                ' Separators are added only to non-blank parts. Example: building "A", floor "1",
                ' empty room and entity "E" give "A - 1 - E".
                If Not String.IsNullOrWhiteSpace(Ssala) Then Ssala = " - " & Ssala

                dto.Localizacao = sEdificio & sPiso & Ssala & Entidade

                dto.TemAbate = dw.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0) > 0
                Lst.Add(dto)
            End If
        Next
        Return Lst

    End Function
    ''' <summary>
    ''' Lists items whose stored building, floor and room keys equal the arguments exactly, with the
    ''' location text built once from the arguments.
    ''' </summary>
    Public Function ListarInventarioLocalizacaoFixa(ByVal PK_Edificio As Integer, ByVal PK_Piso As Integer, ByVal PK_Sala As Integer, ByVal n As Integer, ByVal pos As Integer) As List(Of DTOInventario)

        Dim maior As String = "<"
        Dim topn As String = "top " & CStr(n) & " "

        If pos = 0 Then maior = ">"
        If n = -1 Then topn = "" ' displayAll

        Dim ed As I_Edificio = DevolveEdificio(PK_Edificio)

        ' Names are resolved once before the query, since every returned item shares the same
        ' location.
        Dim sEdificio As String = ed.Descricao
        Dim sPiso As String = DevolveNomePiso(PK_Piso)
        Dim ssala As String = DevolveNomeSala(PK_Sala)
        Dim ent As I_Entidade = CarregaEntidadePorPk(ed.Fk_Entidade)

        Dim Entidade As String = ""
        If ent IsNot Nothing Then
            Entidade = ent.NomeEntidade
        End If
        If Entidade <> "" Then
            Entidade = " - " & Entidade
        End If

        If Not String.IsNullOrWhiteSpace(sPiso) Then sPiso = " - " & sPiso
        If Not String.IsNullOrWhiteSpace(ssala) Then ssala = " - " & ssala

        Dim Selecao As String
        Selecao = topn & Tables.I_Inventario & "." & I_Inventario.Columns.Pk_Inventario & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.NumInventario & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Nome & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Designacao & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Data & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Imagem & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Edificio & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Piso & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.FK_Sala & ","
        Selecao &= Tables.I_Inventario & "." & I_Inventario.Columns.Fk_ClassificacaoInventario & ","
        Selecao &= Tables.I_InventarioAbate & "." & I_InventarioAbate.Columns.Fk_CodAbate

        Dim sCampos As String
        sCampos = New [Select](Selecao).From(I_Inventario.Schema).LeftOuterJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn).BuildSqlStatement()

        Dim Wherego As String

        Wherego = " where " & I_Inventario.Columns.NumInventario & maior & CStr(pos) & " "

        sCampos &= Wherego

        ' All three keys are compared even when 0, so PK_Piso 0 matches only items stored with
        ' FK_Piso 0; this differs from ListarInventarioLocalizacao, which skips zero keys.
        sCampos &= " and " & I_Inventario.Columns.FK_Edificio & " = " & CStr(PK_Edificio)
        sCampos &= " and " & I_Inventario.Columns.FK_Piso & "=" & CStr(PK_Piso)
        sCampos &= " and " & I_Inventario.Columns.FK_Sala & "=" & CStr(PK_Sala)
        sCampos &= " order by " & I_Inventario.Columns.NumInventario & " desc"

        Dim dt As DataTable = SQL.Q(BdItem.Main, sCampos)

        Dim Lst As List(Of DTOInventario) = New List(Of DTOInventario)
        Dim Dico As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

        For Each dw As DataRow In dt.Rows
            Dim n1 As Integer = dw.Try(I_Inventario.Columns.Pk_Inventario, 0)
            If Dico.ContainsKey(n1) = False Then
                Dico.Add(n1, n1)
                Dim dto As New DTOInventario()
                ' Here the key and number are read through Try without a fallback and then
                ' converted with CInt, instead of with a fallback value as elsewhere.
                dto.Pk_Inventario = CInt(dw.Try(I_Inventario.Columns.Pk_Inventario))
                dto.NumInventario = CInt(dw.Try(I_Inventario.Columns.NumInventario))
                dto.Classificacao = dw.Try(I_Inventario.Columns.Designacao, "")
                dto.Nome = dw.Try(I_Inventario.Columns.Nome, "")
                ' A missing item date falls back to today's date.
                dto.Data = dw.Try(I_Inventario.Columns.Data, Date.Now.Date)

                ' An item with no name shows its Designacao, which the DTO carries as
                ' Classificacao.
                If dto.Nome = "" Then dto.Nome = dto.Classificacao

                dto.FK_Edificio = dw.Try(I_Inventario.Columns.FK_Edificio, 0)
                dto.FK_Piso = dw.Try(I_Inventario.Columns.FK_Piso, 0)
                dto.FK_Sala = dw.Try(I_Inventario.Columns.FK_Sala, 0)
                dto.FK_Imagem = dw.Try(I_Inventario.Columns.FK_Imagem, 0)

                dto.Localizacao = sEdificio & sPiso & ssala & Entidade
                dto.CodAbate = dw.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0)
                dto.TemAbate = dto.CodAbate > 0
                Lst.Add(dto)
            End If
        Next
        Return Lst

    End Function
#End Region

    ' ##########################################################################
    '
    '
    '   ENTIDADES
    '   
    '   
    ' 
    ' ##########################################################################

#Region "ENTIDADES"

    Public Function CarregaEntidades() As List(Of I_Entidade)
        Dim lst As I_EntidadeCollection = New I_EntidadeCollection
        lst.Load()
        Return lst.GetList
    End Function

    Public Function SaveEntidade(ByVal Pk_Entidade As Integer, ByVal NomeEntidade As String, ByVal Abreviatura As String, ByVal Utilizador As String) As I_Entidade
        ' Key 0 creates a new entity; any other key loads that entity, which is then updated and
        ' saved with Utilizador.
        Dim n As New I_Entidade(I_Entidade.Columns.PK_Entidade, Pk_Entidade)

        n.NomeEntidade = NomeEntidade
        n.PK_Entidade = Pk_Entidade
        n.Abreviatura = Abreviatura

        n.Save(Utilizador)
        Return n
    End Function

    Public Sub ApagarEntidade(ByVal PK_Entidade As Integer)
        ' No reference check here; PodeApagarEntidade reports buildings and conference logs that
        ' still use the entity.
        ActiveRecord(Of I_Entidade).Delete(PK_Entidade)
    End Sub

    Public Function CarregaEntidadePorPk(ByVal Pk As Integer) As I_Entidade
        ' Always returns a record, new when the key is unknown, so callers read NomeEntidade
        ' without a Nothing result.
        Dim c As New I_Entidade(Pk)
        Return c

    End Function
#End Region

    ' ##########################################################################
    '
    '
    '   ALTERAR ENTRADAS EM INVENTARIOS IGUAIS
    '   
    '   
    ' 
    ' ##########################################################################
#Region "ALTERAR ENTRADAS EM INVENTARIOS IGUAIS"
    Public Function DevTotalInventariosIguais(ByVal Inv As DTOInventario) As Integer
        ' Counts every match, including Inv itself when it is stored with the same values.
        Return DevListaInventariosIguais(Inv).Count
    End Function

    ''' <summary>
    ''' Devolve a lista de todos Os Inventarios com a mesma data, localização e restantes campos descritivos
    ''' </summary>
    ''' <param name="Inv">DTOInventario</param>
    ''' <returns>Lista de DTOInventario</returns>
    Public Function DevListaInventariosIguais(ByVal Inv As DTOInventario) As List(Of DTOInventario)

        Dim Lst As New List(Of DTOInventario)
        Dim Comando As String

        ' The date is compared as yyyy-MM-dd text, which matches stored dates only when they have
        ' no time part; GravaInventario strips the time before saving.
        Dim DataInicio As String = Inv.Data.ToString("yyyy-MM-dd")
        ' Decimal measures are written with the invariant culture so 1.5 appears as 1.5 in the
        ' SQL; under a culture that uses a comma it would read as 1,5.
        Dim Invariante As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture

        Comando = New [Select]().From(I_Inventario.Schema).BuildSqlStatement()

        Comando &= " Where " & I_Inventario.Columns.Data & " = '" & DataInicio & "'"

        ' Each text field matches when equal to the DTO's value or when the stored column is NULL.
        ' An item with NULL in every text field can therefore match any DTO with the same numeric
        ' and key fields.
        Comando &= " And (" & I_Inventario.Columns.Designacao & " = '" & UtilService.SQLEscapeString(Inv.Classificacao) & "' or " & I_Inventario.Columns.Designacao & " is null)"
        ' Measures and foreign keys must match exactly, with no NULL alternative.
        Comando &= " And " & I_Inventario.Columns.Altura & " = " & Inv.Altura.ToString(Invariante)
        Comando &= " And (" & I_Inventario.Columns.Nome & " = '" & UtilService.SQLEscapeString(Inv.Nome) & "' or " & I_Inventario.Columns.Nome & " is null)"
        Comando &= " And (" & I_Inventario.Columns.ClassificacaoEconomica & " = '" & UtilService.SQLEscapeString(Inv.Ceconomica) & "' or " & I_Inventario.Columns.ClassificacaoEconomica & " is null)"
        Comando &= " And (" & I_Inventario.Columns.ClassificacaoFuncional & " = '" & UtilService.SQLEscapeString(Inv.Cfuncional) & "' or " & I_Inventario.Columns.ClassificacaoFuncional & " is null)"
        Comando &= " And (" & I_Inventario.Columns.ClassificacaoPatrimonial & " = '" & UtilService.SQLEscapeString(Inv.Cpatrimonial) & "' or " & I_Inventario.Columns.ClassificacaoPatrimonial & " is null)"
        Comando &= " And " & I_Inventario.Columns.Comprimento & " = " & Inv.Comprimento.ToString(Invariante)
        Comando &= " And (" & I_Inventario.Columns.Cor & " = '" & UtilService.SQLEscapeString(Inv.Cor) & "' or " & I_Inventario.Columns.Cor & " is null)"
        Comando &= " And " & I_Inventario.Columns.Fk_Actividade & " = " & CStr(Inv.Fk_Actividade)
        Comando &= " And " & I_Inventario.Columns.Fk_ClassificacaoInventario & " = " & CStr(Inv.Fk_ClassificacaoInventario)
        Comando &= " And " & I_Inventario.Columns.Fk_Fornecedor & " = " & CStr(Inv.Fk_Fornecedor)
        Comando &= " And " & I_Inventario.Columns.Largura & " = " & Inv.Largura.ToString(Invariante)
        Comando &= " And (" & I_Inventario.Columns.Modelo & " = '" & UtilService.SQLEscapeString(Inv.Modelo) & "' or " & I_Inventario.Columns.Modelo & " is null)"
        Comando &= " And (" & I_Inventario.Columns.RefMarca & " = '" & UtilService.SQLEscapeString(Inv.RefMarca) & "' or " & I_Inventario.Columns.RefMarca & " is null)"
        Comando &= " And " & I_Inventario.Columns.FK_Edificio & " = " & CStr(Inv.FK_Edificio)
        Comando &= " And " & I_Inventario.Columns.FK_Piso & " = " & CStr(Inv.FK_Piso)
        Comando &= " And " & I_Inventario.Columns.FK_Sala & " = " & CStr(Inv.FK_Sala)
        Comando &= " And " & I_Inventario.Columns.Fk_Responsavel & " = " & CStr(Inv.Fk_Responsavel)

        Dim dt As DataTable = SQL.Q(BdItem.Main, Comando)

        For Each dr As DataRow In dt.Rows
            Dim dd As New DTOInventario
            ' Only the key and number come from each row; the descriptive fields are copied from
            ' Inv, so each DTO describes the search criteria, not the stored row.
            dd.Pk_Inventario = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)

            dd.Data = Inv.Data
            dd.Classificacao = Inv.Classificacao
            dd.Altura = Inv.Altura
            dd.Nome = Inv.Nome
            dd.Ceconomica = Inv.Ceconomica
            dd.Cfuncional = Inv.Cfuncional
            dd.Cpatrimonial = Inv.Cpatrimonial
            dd.Comprimento = Inv.Comprimento
            dd.Cor = Inv.Cor
            dd.Fk_Actividade = Inv.Fk_Actividade
            dd.Fk_ClassificacaoInventario = Inv.Fk_ClassificacaoInventario
            dd.Fk_Fornecedor = Inv.Fk_Fornecedor
            dd.Largura = Inv.Largura
            dd.Modelo = Inv.Modelo
            ' NumRequisicaoOficial, Observacao and NumFactura are copied onto the results even
            ' though the query does not compare them.
            dd.NumRequisicaoOficial = Inv.NumRequisicaoOficial
            dd.Observacao = Inv.Observacao
            dd.RefMarca = Inv.RefMarca

            dd.FK_Edificio = Inv.FK_Edificio
            dd.FK_Piso = Inv.FK_Piso
            dd.FK_Sala = Inv.FK_Sala

            dd.NumFactura = Inv.NumFactura
            dd.Fk_Responsavel = Inv.Fk_Responsavel
            dd.NumInventario = dr.Try(I_Inventario.Columns.NumInventario, 0)

            Lst.Add(dd)
        Next

        Return Lst
    End Function

    Public Function ExistemAlteracoes(ByVal IdInventario As Integer) As Boolean
        ''    SELECT I_InventarioAlteracao.Fk_Inventario   FROM I_InventarioAlteracao WHERE I_InventarioAlteracao.Fk_Inventario = 4036

        Dim Dt As DataTable = New [Select](I_InventarioAlteracao.Columns.Fk_Inventario).From(I_InventarioAlteracao.Schema).Where(I_InventarioAlteracao.Columns.Fk_Inventario).IsEqualTo(IdInventario).ExecuteDataSet().Tables(0)
        ' True when the item has at least one alteration row; used to keep items with alterations
        ' from changing date.
        Return (Dt.Rows.Count > 0)
    End Function

    Public Function ValidaLinhasParaAlterarData(ByVal Lst As List(Of DTOInventario), ByVal NovaData As String, ByRef Msg As String) As List(Of DTOInventario)
        Dim Lsq As New List(Of DTOInventario)
        ' Date.Parse uses the current culture and throws FormatException on text it cannot read,
        ' before any item is examined.
        Dim D As Date = Date.Parse(NovaData)
        Dim sb As New StringBuilder
        For Each inv As DTOInventario In Lst
            ' NaoPodeAlterar becomes True when the record must be left out. Both checks run, so a
            ' record with alterations and a disposal produces two messages.
            Dim NaoPodeAlterar As Boolean = False
            ' Items already on the new date are dropped without a message;
            ' AtualizaDataInventariosIguais would skip them anyway.
            If inv.Data <> D Then
                If ExistemAlteracoes(inv.Pk_Inventario) Then
                    sb.AppendLine("O Inventário nº" & CStr(inv.NumInventario) & " não foi alterado porque tem Alterações patrimoniais")
                    NaoPodeAlterar = True
                End If
                ' A disposal row with Fk_CodAbate 0, the empty row GravaInventario creates, does
                ' not block the change; only a nonzero code does.
                Dim iab As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, inv.Pk_Inventario)
                If Not iab.IsNew Then
                    If iab.Fk_CodAbate <> 0 Then
                        sb.AppendLine("O Inventário nº" & CStr(inv.NumInventario) & " não foi alterado porque já foi abatido.")
                        NaoPodeAlterar = True
                    End If
                End If
                ' Only items that passed both checks are returned, and Msg gathers one line per
                ' refusal.
                If Not NaoPodeAlterar Then ''Não tem alterações nem abates - pode mudar de ano
                    Lsq.Add(inv)
                End If
            End If
        Next

        Msg = sb.ToString
        Return Lsq
    End Function

    ''' <summary>
    ''' Devolve a lista de inventários e altera a data de todos
    ''' Atualiza apenas a data de todos os inventários iguais que não tenham alterações nem abates
    ''' </summary>
    ''' <param name="Inv">DTOInventario</param>
    ''' <param name="NovaData">Nova data</param>
    ''' <returns>Boolean</returns>
    Public Function AtualizaDataInventariosIguais(ByVal Inv As DTOInventario, ByVal NovaData As String, ByVal Utilizador As String, ByRef Erros As String) As Boolean
        ' Finds the items that match Inv, drops those with alterations or disposals, and moves the
        ' rest to NovaData. A log entry is written when at least one item changed.
        Dim Lst As List(Of DTOInventario) = DevListaInventariosIguais(Inv)

        '' verificar se os Inventarios poderão mudar de ano
        ''    Nao podem ter alterações 
        ''    Nao podem ter abates
        Lst = ValidaLinhasParaAlterarData(Lst, NovaData, Erros)


        Dim D As Date = Date.Parse(NovaData)
        Dim sb As New StringBuilder
        Dim cont As Integer = 0
        For Each dto As DTOInventario In Lst
            ' Repeats the date test of ValidaLinhasParaAlterarData, so only items whose date
            ' actually differs are updated and counted.
            If dto.Data <> D Then
                ActualizarDataInventario(dto.Pk_Inventario, NovaData)
                ' Each updated item adds a line of the form {
                ' IdInventario:10,NovaData:<NovaData>}, and the lines are later wrapped in square
                ' brackets for the log.
                sb.AppendLine("{ IdInventario:" & CStr(dto.Pk_Inventario) & ",NovaData:" & NovaData & "},")
                cont += 1
            End If
        Next

        ' Returns True only when at least one item changed and the validation produced no
        ' messages; items that did change stay changed even when False is returned.
        If cont > 0 Then
            ''INSEre Log
            Dim Lg As New I_Log(0)
            Lg.Descricao = "AUXILIO DATA ALTERADA"
            Lg.ValorInicial = "DataInicial=" & CStr(Inv.Data)
            Lg.Alteracoes = "[" & sb.ToString & "]"
            Lg.Save(Utilizador)
            If Not Erros = "" Then Return False
            Return True
        ElseIf cont = 0 Then
            ' When nothing changed, Erros is replaced by this text, so any validation messages
            ' gathered earlier are no longer returned.
            Erros = "Foram Atualizados 0 Registos"
        End If

        Return False

    End Function

    Public Sub ActualizarDataInventario(ByVal IdInventario As Integer, ByVal NovaData As String)
        Dim [In] As New I_Inventario(IdInventario)
        If [In].IsNew Then Return
        ' The date is cleared first and set only when NovaData parses, so text that is not a date
        ' leaves the item with no date instead of keeping the old one.
        [In].DataHasValue = False
        If IsDate(NovaData) Then
            [In].Data = CDate(NovaData)
        End If
        [In].Save()

        ' The existing amortization row takes the item's new date so both stay aligned. No row is
        ' created when none exists.
        Dim Am As New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, [In].Pk_Inventario)

        If Am.IsNew = False Then

            Am.Fk_Iventario = [In].Pk_Inventario
            Am.Data = [In].Data
            Am.Save()

        End If
    End Sub

#End Region

    Public Function DevDicPkNumeroInventario() As Dictionary(Of Integer, Tuple(Of Integer, Integer))
        ' Maps visible number to (key, image key) for fast lookup by number.
        Dim Dc As Dictionary(Of Integer, Tuple(Of Integer, Integer)) = New Dictionary(Of Integer, Tuple(Of Integer, Integer))

        Dim dt As DataTable = New [Select]().From(I_Inventario.Schema).ExecuteDataSet().Tables(0)

        Dim P1, N1, imag As Integer

        For Each dw As DataRow In dt.Rows
            P1 = dw.Try(I_Inventario.Columns.Pk_Inventario, 0)
            N1 = dw.Try(I_Inventario.Columns.NumInventario, 0)
            imag = dw.Try(I_Inventario.Columns.FK_Imagem, 0)

            ' When two items share a number, the first row read wins and the other is not in the
            ' map.
            If Dc.ContainsKey(N1) = False Then
                Dc.Add(N1, New Tuple(Of Integer, Integer)(P1, imag))
            End If

        Next
        Return Dc
    End Function

    Public Function DevDcCodigoAlteracao() As Dictionary(Of Integer, String)

        Dim dc As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        Dim P1 As Integer
        Dim N1 As String

        ' Only key and code are selected. Repeated keys keep the first row read, and this pattern
        ' repeats in the three code maps below.
        Dim Sls() As String = {I_CodAlteracao.Columns.Pk_CodAlteracao, I_CodAlteracao.Columns.Codigo}

        Dim dt As DataTable = New [Select](Sls).From(I_CodAlteracao.Schema).ExecuteDataSet().Tables(0)

        For Each dw As DataRow In dt.Rows
            P1 = dw.Try(I_CodAlteracao.Columns.Pk_CodAlteracao, 0)
            N1 = dw.Try(I_CodAlteracao.Columns.Codigo, "")

            If dc.ContainsKey(P1) = False Then
                dc.Add(P1, N1)
            End If
        Next
        Return dc
    End Function

    Public Function DevDcCodigoAbate() As Dictionary(Of Integer, String)
        Dim dc As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        Dim P1 As Integer
        Dim N1 As String

        Dim Sls() As String = {I_CodAbate.Columns.Pk_CodAbate, I_CodAbate.Columns.Codigo}

        Dim dt As DataTable = New [Select](Sls).From(I_CodAbate.Schema).ExecuteDataSet().Tables(0)

        For Each dw As DataRow In dt.Rows
            P1 = dw.Try(I_CodAbate.Columns.Pk_CodAbate, 0)
            N1 = dw.Try(I_CodAbate.Columns.Codigo, "")

            If dc.ContainsKey(P1) = False Then
                dc.Add(P1, N1)
            End If
        Next
        Return dc
    End Function

    Public Function DevDcCodigoAquisicao() As Dictionary(Of Integer, String)
        Dim dc As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        Dim P1 As Integer
        Dim N1 As String

        Dim Sls() As String = {I_CodAquisicao.Columns.Pk_CodAquisicao, I_CodAquisicao.Columns.Codigo}

        Dim dt As DataTable = New [Select](Sls).From(I_CodAquisicao.Schema).ExecuteDataSet().Tables(0)

        For Each dw As DataRow In dt.Rows
            P1 = dw.Try(I_CodAquisicao.Columns.Pk_CodAquisicao, 0)
            N1 = dw.Try(I_CodAquisicao.Columns.Codigo, "")

            If dc.ContainsKey(P1) = False Then
                dc.Add(P1, N1)
            End If
        Next
        Return dc
    End Function

    Public Function DevDcCodigoAtividade() As Dictionary(Of Integer, String)
        Dim dc As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        Dim P1 As Integer
        Dim N1 As String

        Dim Sls() As String = {I_Actividade.Columns.Pk_Actividades, I_Actividade.Columns.Actividade}
        Dim dt As DataTable = New [Select](Sls).From(I_Actividade.Schema).ExecuteDataSet().Tables(0)

        For Each dw As DataRow In dt.Rows
            P1 = dw.Try(I_Actividade.Columns.Pk_Actividades, 0)
            N1 = dw.Try(I_Actividade.Columns.Actividade, "")

            If dc.ContainsKey(P1) = False Then
                dc.Add(P1, N1)
            End If
        Next
        Return dc
    End Function

    Public Function DevDcInventario() As Dictionary(Of Integer, DTOInventario)
        Dim dc As Dictionary(Of Integer, DTOInventario) = New Dictionary(Of Integer, DTOInventario)
        ' Loads every item with its main descriptive and location fields, keyed by item key, with
        ' the same fallback date constant as DevListaInventarioSemAmortizacao.
        Dim dt As DataTable = New [Select]().From(I_Inventario.Schema).ExecuteDataSet().Tables(0)

        For Each dw As DataRow In dt.Rows
            Dim d As DTOInventario = New DTOInventario
            d.Pk_Inventario = dw.Try(I_Inventario.Columns.Pk_Inventario, 0)
            d.Nome = dw.Try(I_Inventario.Columns.Nome, "")
            d.Classificacao = dw.Try(I_Inventario.Columns.Designacao, "")
            d.NumInventario = dw.Try(I_Inventario.Columns.NumInventario, 0)
            d.FK_Edificio = dw.Try(I_Inventario.Columns.FK_Edificio, 0)
            d.FK_Piso = dw.Try(I_Inventario.Columns.FK_Piso, 0)
            d.FK_Sala = dw.Try(I_Inventario.Columns.FK_Sala, 0)
            d.Fk_Actividade = dw.Try(I_Inventario.Columns.Fk_Actividade, 0)
            d.ContaSNC = dw.Try(I_Inventario.Columns.ContaSNC, "")
            d.Data = dw.Try(I_Inventario.Columns.Data, New Date(1900, 1, 1))

            If dc.ContainsKey(d.Pk_Inventario) = False Then
                dc.Add(d.Pk_Inventario, d)
            End If
        Next
        Return dc
    End Function

    ''' <summary>
    ''' Leaves each item with a single acquisition row by detaching the extra ones, which is what
    ''' CarregaInventarioAquisicao and the upserts that search by Fk_Inventario expect.
    ''' </summary>
    Public Sub CorrigeAquisicoesRepetidas(ByVal Utilizador As String)
        ''    SELECT I_InventarioAquisicao.Pk_InventarioAquisicao, I_InventarioAquisicao.Fk_Inventario  FROM I_InventarioAquisicao ;

        ''    ORDER BY I_InventarioAquisicao.Fk_Inventario, I_InventarioAquisicao.Pk_InventarioAquisicao DESC;

        Dim Q = New [Select]().From(I_InventarioAquisicao.Schema).BuildSqlStatement()
        ' Sorted by item and then by acquisition key descending, so within each item the newest
        ' row comes first and the lists below keep that order.
        Q &= " ORDER BY " & I_InventarioAquisicao.Columns.Fk_Inventario & "," & I_InventarioAquisicao.Columns.Pk_InventarioAquisicao & " DESC"

        Dim dt As DataTable = SQL.Q(BdItem.Main, Q)
        Dim dc As Dictionary(Of Integer, List(Of Integer)) = New Dictionary(Of Integer, List(Of Integer))
        Dim Pk_A, FkInv, a As Integer
        Dim ls As List(Of Integer)

        For Each dr As DataRow In dt.Rows
            Pk_A = dr.Try(I_InventarioAquisicao.Columns.Pk_InventarioAquisicao, 0)
            FkInv = dr.Try(I_InventarioAquisicao.Columns.Fk_Inventario, 0)
            If dc.ContainsKey(FkInv) = False Then
                ls = New List(Of Integer)
                ls.Add(Pk_A)
                dc.Add(FkInv, ls)
            Else
                dc(FkInv).Add(Pk_A)
            End If
        Next
        Dim Ia As I_InventarioAquisicao

        ' The first key in each list, the highest, is kept; every later one is saved with its
        ' Fk_Inventario negated. Example: item 7 with rows 15, 12 and 9 keeps 15, while 12 and 9
        ' point to -7 and no longer match any item.
        For Each Pk As Integer In dc.Keys
            If dc(Pk).Count > 1 Then

                a = 0
                For Each id As Integer In dc(Pk)
                    If a > 0 Then
                        Ia = New I_InventarioAquisicao(id)
                        Ia.Fk_Inventario = Ia.Fk_Inventario * -1
                        Ia.Save(Utilizador)
                    End If

                    a += 1
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the same rule to disposal rows: the highest key per item is kept and the others get
    ''' a negated Fk_Inventario, so lookups by item find a single disposal row.
    ''' </summary>
    Public Sub CorrigeAbatesRepetidos(ByVal Utilizador As String)
        Dim Q = New [Select]().From(I_InventarioAbate.Schema).BuildSqlStatement()
        Q &= " ORDER BY " & I_InventarioAbate.Columns.Fk_Inventario & "," & I_InventarioAbate.Columns.Pk_InventarioAbate & " DESC"

        Dim dt As DataTable = SQL.Q(BdItem.Main, Q)
        Dim dc As Dictionary(Of Integer, List(Of Integer)) = New Dictionary(Of Integer, List(Of Integer))
        Dim Pk_A, FkInv, a As Integer
        Dim ls As List(Of Integer)

        For Each dr As DataRow In dt.Rows
            Pk_A = dr.Try(I_InventarioAbate.Columns.Pk_InventarioAbate, 0)
            FkInv = dr.Try(I_InventarioAbate.Columns.Fk_Inventario, 0)
            If dc.ContainsKey(FkInv) = False Then
                ls = New List(Of Integer)
                ls.Add(Pk_A)
                dc.Add(FkInv, ls)
            Else
                dc(FkInv).Add(Pk_A)
            End If
        Next
        Dim Ia As I_InventarioAbate

        For Each Pk As Integer In dc.Keys
            If dc(Pk).Count > 1 Then
                a = 0
                For Each id As Integer In dc(Pk)
                    If a > 0 Then
                        Ia = New I_InventarioAbate(id)
                        Ia.Fk_Inventario = Ia.Fk_Inventario * -1
                        Ia.Save(Utilizador)
                    End If

                    a += 1
                Next
            End If
        Next
    End Sub

#Region "CONFERENCIA BENS"

    Public Function CarregaConferenciaLog(ByVal AnoCivil As Integer, ByVal IdEntidade As Integer, ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer) As I_ConferenciasLog
        ' Finds the log for one year and exact location; all five values must match, with 0
        ' compared like any other key.
        Dim Conf As I_ConferenciasLog = New [Select]().From(I_ConferenciasLog.Schema). _
            Where(I_ConferenciasLog.Columns.AnoCivil).IsEqualTo(AnoCivil). _
            And(I_ConferenciasLog.Columns.FK_Entidade).IsEqualTo(IdEntidade). _
            And(I_ConferenciasLog.Columns.FK_Edificio).IsEqualTo(IdEdificio). _
            And(I_ConferenciasLog.Columns.FK_Piso).IsEqualTo(IdPiso). _
            And(I_ConferenciasLog.Columns.FK_Sala).IsEqualTo(IdSala).ExecuteSingle(Of I_ConferenciasLog)
        Return Conf
    End Function

    Public Function CarregaConferenciaLog(ByVal Id As Integer) As I_ConferenciasLog
        Dim Conf As I_ConferenciasLog = New I_ConferenciasLog(Id)
        Return Conf
    End Function


    Public Sub TrancarConferenciaLog(ByVal Id As Integer, ByVal Trancar As Boolean, ByVal UserName As String)
        ' A missing log is left as is, with no error; otherwise only the lock flag changes, saved
        ' with UserName.
        Dim Conf As I_ConferenciasLog = CarregaConferenciaLog(Id)

        If Conf.IsNew Then Return

        Conf.Trancado = Trancar
        Conf.Save(UserName)

    End Sub

    Public Sub TrancarConferenciaLogAnoCivil(ByVal Ano As Integer)
        '' Trancar todas as Conferencias de um ano civil
        Dim Comando As String
        ' Locks every log of the year that is not already locked; the Trancado<>1 condition only
        ' limits which rows the UPDATE touches.
        Comando = "UPDATE " & Tables.I_ConferenciasLog & " SET Trancado=1 WHERE AnoCivil=" & CStr(Ano) & " AND Trancado<>1"
        SQL.X(BdItem.Main, Comando)

    End Sub

    Public Sub TrancarTodasConferenciaLogExcepto(ByVal Ano As Integer)
        ''Trancar todas as Conferencias menos as de um Ano Civil
        Dim Comando As String
        ' The reverse of TrancarConferenciaLogAnoCivil: every other year's logs are locked and the
        ' given year is left as it is.
        Comando = "UPDATE " & Tables.I_ConferenciasLog & " SET Trancado=1 WHERE AnoCivil<>" & CStr(Ano) & " AND Trancado<>1"
        SQL.X(BdItem.Main, Comando)
    End Sub


    Public Function EstaTrancadoConferenciaLog(ByVal Id As Integer) As Boolean
        Dim Conf As I_ConferenciasLog = CarregaConferenciaLog(Id)

        ' A missing log counts as not locked.
        If Conf.IsNew Then Return False
        Return Conf.Trancado
    End Function

    Public Function SaveConferenciaLog(ByVal Id As Integer, ByVal AnoCivil As Integer, ByVal IdEntidade As Integer, ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer, ByVal Local As String, ByVal Verificacoes As String, ByVal UserName As String) As I_ConferenciasLog
        ' Id 0 creates a new log; the lock flag is not touched here, so saving never unlocks a
        ' locked log.
        Dim Conf As I_ConferenciasLog = New I_ConferenciasLog(Id)
        Conf.AnoCivil = AnoCivil
        Conf.FK_Entidade = IdEntidade
        Conf.FK_Edificio = IdEdificio
        Conf.FK_Piso = IdPiso
        Conf.FK_Sala = IdSala
        Conf.Local = Local
        Conf.Verificacoes = Verificacoes
        Conf.Save(UserName)

        Return Conf
    End Function

    Public Function SaveErrosConferenciaLog(ByVal Id As Integer, ByVal AnoCivil As Integer, ByVal IdEntidade As Integer, ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer, ByVal NomeBem As String, ByVal Fk_ConfLog As Integer, ByVal ErrosObs As String, ByVal NumInventario As Integer, ByVal Fk_Inventario As Integer, ByVal UserName As String) As I_ErrosConferenciasLog
        ' Id 0 adds a new error row. Location, item and parent log are stored as separate values
        ' for CarregaErrosConferenciaLog to read back.
        Dim Erro As I_ErrosConferenciasLog = New I_ErrosConferenciasLog(Id)
        Erro.AnoCivil = AnoCivil
        Erro.FK_Entidade = IdEntidade
        Erro.FK_Edificio = IdEdificio
        Erro.FK_Piso = IdPiso
        Erro.FK_Sala = IdSala
        Erro.NomeBem = NomeBem
        Erro.ErrosObs = ErrosObs
        Erro.FK_ConferenciaLog = Fk_ConfLog
        Erro.NumInventario = NumInventario
        Erro.FK_Inventario = Fk_Inventario

        Erro.Save(UserName)

        Return Erro
    End Function

    Public Function CarregaErrosConferenciaLog(ByVal AnoCivil As Integer) As List(Of DTOErrosConferencia)
        ''query Select * from I_ErrosConferenciasLog where AnoCivil=9999
        Dim Lst As List(Of DTOErrosConferencia) = New List(Of DTOErrosConferencia)
        ' Every error row of the year, with each column read through Try with a fallback.
        Dim dt As DataTable = New [Select]().From(I_ErrosConferenciasLog.Schema).Where(I_ErrosConferenciasLog.Columns.AnoCivil).IsEqualTo(AnoCivil).ExecuteDataSet().Tables(0)

        For Each dw As DataRow In dt.Rows
            Dim Dto As New DTOErrosConferencia
            Dto.Id = dw.Try(I_ErrosConferenciasLog.Columns.PK_ErrosConferenciasLog, 0)
            Dto.AnoCivil = dw.Try(I_ErrosConferenciasLog.Columns.AnoCivil, 0)
            Dto.FK_Entidade = dw.Try(I_ErrosConferenciasLog.Columns.FK_Entidade, 0)
            Dto.FK_Edificio = dw.Try(I_ErrosConferenciasLog.Columns.FK_Edificio, 0)
            Dto.FK_Piso = dw.Try(I_ErrosConferenciasLog.Columns.FK_Piso, 0)
            Dto.FK_Sala = dw.Try(I_ErrosConferenciasLog.Columns.FK_Sala, 0)
            Dto.NomeBem = dw.Try(I_ErrosConferenciasLog.Columns.NomeBem, "")
            Dto.ErrosObs = dw.Try(I_ErrosConferenciasLog.Columns.ErrosObs, "")
            Dto.FK_ConferenciaLog = dw.Try(I_ErrosConferenciasLog.Columns.FK_ConferenciaLog, 0)
            Dto.NumInventario = dw.Try(I_ErrosConferenciasLog.Columns.NumInventario, 0)
            Dto.FK_Inventario = dw.Try(I_ErrosConferenciasLog.Columns.FK_Inventario, 0)

            Lst.Add(Dto)
        Next

        Return Lst
    End Function

    Public Function ApagarErrosConferencia(ByVal Id As Integer) As Boolean
        ' Any exception from the delete, for example a database error, is swallowed and reported
        ' only as False.
        Try
            ActiveRecord(Of I_ErrosConferenciasLog).Delete(Id)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function CorrigirLocalInventario(ByVal IdErro As Integer, ByVal IdInv As Integer, ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer) As Boolean
        ''Correção do Local ao clickar no Botão 'Corrigir Local'

        ''Apaga de ErrosConferenciasLog de imediato

        Dim inv As I_Inventario = New I_Inventario(IdInv)
        ' An unknown item returns False and the error row stays. Otherwise the item's location is
        ' saved first and the error row is deleted only after that.
        If inv.IsNew Then Return False

        inv.FK_Edificio = IdEdificio
        inv.FK_Piso = IdPiso
        inv.FK_Sala = IdSala

        inv.Save()

        Return ApagarErrosConferencia(IdErro)

    End Function

    ''' <summary>
    ''' Only logs with non-empty Verificacoes text count: NOT LIKE '' excludes empty strings, and
    ''' NULL values fail it as well.
    ''' </summary>
    Public Function ExisteVerificoesBensEdificio(ByVal PK_Edificio As Integer) As Boolean
        ''Verifica se algum Edificio está a ser usado em alguma Verificação de Bens  - SE TIVER IMPEDE O UTILIZADOR DE APAGAR O EDIFICIO
        Dim dt As DataTable = New [Select](I_ConferenciasLog.Columns.PK_ConferenciasLog).From(I_ConferenciasLog.Schema).Where(I_ConferenciasLog.Columns.FK_Edificio).IsEqualTo(PK_Edificio).And(I_ConferenciasLog.Columns.Verificacoes).NotLike("").ExecuteDataSet().Tables(0)

        Return dt.Rows.Count > 0
    End Function

    Public Function ExisteVerificoesBensPiso(ByVal PK_Piso As Integer) As Boolean
        ''Verifica se algum Piso está a ser usado em alguma Verificação de Bens  - SE TIVER IMPEDE O UTILIZADOR DE APAGAR O PISO
        Dim dt As DataTable = New [Select](I_ConferenciasLog.Columns.PK_ConferenciasLog).From(I_ConferenciasLog.Schema).Where(I_ConferenciasLog.Columns.FK_Piso).IsEqualTo(PK_Piso).And(I_ConferenciasLog.Columns.Verificacoes).NotLike("").ExecuteDataSet().Tables(0)

        Return dt.Rows.Count > 0
    End Function

    Public Function ExisteVerificoesBensSala(ByVal PK_Sala As Integer) As Boolean
        ''Verifica se alguma Sala está a ser usada em alguma Verificação de Bens  - SE TIVER IMPEDE O UTILIZADOR DE APAGAR A SALA
        Dim dt As DataTable = New [Select](I_ConferenciasLog.Columns.PK_ConferenciasLog).From(I_ConferenciasLog.Schema).Where(I_ConferenciasLog.Columns.FK_Sala).IsEqualTo(PK_Sala).And(I_ConferenciasLog.Columns.Verificacoes).NotLike("").ExecuteDataSet().Tables(0)

        Return dt.Rows.Count > 0
    End Function

    Public Function ExisteVerificoesBensEntidade(ByVal PK_Entidade As Integer) As Boolean
        ''Verifica se existe alguma Entidade en Verificação de Bens  - SE TIVER IMPEDE O UTILIZADOR DE APAGAR A ENTIDADE
        Dim dt As DataTable = New [Select](I_ConferenciasLog.Columns.PK_ConferenciasLog).From(I_ConferenciasLog.Schema).Where(I_ConferenciasLog.Columns.FK_Entidade).IsEqualTo(PK_Entidade).And(I_ConferenciasLog.Columns.Verificacoes).NotLike("").ExecuteDataSet().Tables(0)

        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' The conference check comes before the item check, so when both apply Msg explains the
    ''' conference reference.
    ''' </summary>
    Public Function PodeApagarEdificio(ByVal PK_Edificio As Integer, ByRef Msg As String) As Boolean
        '' Se não existir nada, pode apagar

        Msg = ""
        Dim dt As DataTable = New [Select](I_Inventario.Columns.FK_Edificio).From(I_Inventario.Schema).Where(I_Inventario.Columns.FK_Edificio).IsEqualTo(PK_Edificio).ExecuteDataSet().Tables(0)
        Dim ExisteVerificoesBens As Boolean = ExisteVerificoesBensEdificio(PK_Edificio)
        If ExisteVerificoesBens Then
            Msg = "Não pode remover este Edifício porque está referenciado nas Conferências de bens"
            Return False
        End If
        If dt.Rows.Count > 0 Then
            Msg = "Não pode remover este Edifício porque está referenciado em outros bens"
            Return False
        End If

        Return True
    End Function

    Public Function PodeApagarPiso(ByVal PK_Piso As Integer, ByRef Msg As String) As Boolean
        '' Se não existir nada, pode apagar

        Msg = ""
        ' Selects only the matching column; the row count alone decides.
        Dim dt As DataTable = New [Select](I_Inventario.Columns.FK_Piso).From(I_Inventario.Schema).Where(I_Inventario.Columns.FK_Piso).IsEqualTo(PK_Piso).ExecuteDataSet().Tables(0)

        Dim ExisteVerificoesBens As Boolean = ExisteVerificoesBensPiso(PK_Piso)

        If ExisteVerificoesBens Then
            Msg = "Não pode remover este Piso porque está referenciado nas Conferências de bens"
            Return False
        End If
        If dt.Rows.Count > 0 Then
            Msg = "Não pode remover este Piso porque está referenciado em outros bens"
            Return False
        End If

        Return True
    End Function

    Public Function PodeApagarSala(ByVal PK_Sala As Integer, ByRef Msg As String) As Boolean
        '' Se não existir nada, pode apagar

        Msg = ""
        Dim dt As DataTable = New [Select](I_Inventario.Columns.FK_Sala).From(I_Inventario.Schema).Where(I_Inventario.Columns.FK_Sala).IsEqualTo(PK_Sala).ExecuteDataSet().Tables(0)
        Dim ExisteVerificoesBens As Boolean = ExisteVerificoesBensSala(PK_Sala)

        If ExisteVerificoesBens Then
            Msg = "Não pode remover esta Sala porque está referenciada nas Conferências de bens"
            Return False
        End If
        If dt.Rows.Count > 0 Then
            Msg = "Não pode remover esta Sala porque está referenciada em outros bens"
            Return False
        End If

        Return True
    End Function


    Public Function PodeApagarEntidade(ByVal PK_Entidade As Integer, ByRef Msg As String) As Boolean
        '' Se não existir nada, pode apagar

        Msg = ""
        ' An entity is referenced through buildings, not directly through items, so buildings and
        ' conference logs are what block it.
        Dim dt As DataTable = New [Select](I_Edificio.Columns.PK_Edificio).From(I_Edificio.Schema).Where(I_Edificio.Columns.Fk_Entidade).IsEqualTo(PK_Entidade).ExecuteDataSet().Tables(0)
        Dim ExisteVerificoesBens As Boolean = ExisteVerificoesBensEntidade(PK_Entidade)

        If ExisteVerificoesBens Then
            Msg = "Não pode remover esta Entidade porque está referenciada nas Conferências de bens"
            Return False
        End If
        If dt.Rows.Count > 0 Then
            Msg = "Não pode remover esta Entidade porque está referenciada em vários Edifícios"
            Return False
        End If

        Return True
    End Function


    Public Function EstaBloqueadoInv(ByVal PK_Inventario As Integer) As Boolean

        ' An unknown item is reported as not locked.
        Dim i As I_Inventario = New I_Inventario(PK_Inventario)
        If i.IsNew Then
            Return False
        End If

        Dim Data As Date = i.Data
        Dim bloq As Boolean = False
        ' The lock is decided by the I_Ano row whose Ano equals the calendar year of the item's
        ' date. A year with no row counts as unlocked; with several rows the first is used.
        Dim dt As DataTable = New [Select](I_Ano.Columns.Bloqueado).From(I_Ano.Schema).Where(I_Ano.Columns.Ano).IsEqualTo(Data.Year).ExecuteDataSet().Tables(0)

        If dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            bloq = dr.Try(I_Ano.Columns.Bloqueado, False)
        End If

        ''Retorna se o Ano da Data do Inventario está Bloqueado

        Return bloq

    End Function

    Public Function EstaBloqueadoParaAbate(ByVal PK_Inventario As Integer) As Boolean
        ' Uses the disposal date instead of the item date, with the same year lookup and the same
        ' unlocked result when the year has no row.
        Dim abt As I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, PK_Inventario)
        Dim Data As Date = abt.Data
        Dim bloq As Boolean = False
        Dim dt As DataTable = New [Select](I_Ano.Columns.Bloqueado).From(I_Ano.Schema).Where(I_Ano.Columns.Ano).IsEqualTo(Data.Year).ExecuteDataSet().Tables(0)

        If dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            bloq = dr.Try(I_Ano.Columns.Bloqueado, False)
        End If

        ''Retorna se o Ano da Data do Abate está Bloqueado

        Return bloq

    End Function

    Public Function GetIdsLinhasAlteracaobloqueadas(ByVal PK_Inventario As Integer) As List(Of Integer)
        ''Carregar as linhas das alterações de um inventário que estão nos anos fechados
        Dim Lst As List(Of Integer) = New List(Of Integer)
        Dim i As I_Inventario = New I_Inventario(PK_Inventario)
        If i.IsNew Then
            Return Lst
        End If

        Dim LstAlteracoes As List(Of I_InventarioAlteracao) = CarregaInventarioAlteracao(PK_Inventario).ToList()

        ''SELECT  FROM I_Inventario LEFT JOIN I_InventarioAlteracao ON I_Inventario.Pk_Inventario=I_InventarioAlteracao.Fk_Inventario WHERE     I_Inventario.Pk_Inventario = 4956

        Dim dt As DataTable = New [Select](I_Ano.Columns.Ano, I_Ano.Columns.Bloqueado).From(I_Ano.Schema).OrderDesc(I_Ano.Columns.Ano).ExecuteDataSet().Tables(0)
        ' Maps each year to its lock flag; a repeated year keeps the first row read in the
        ' descending order.
        Dim dcAnos As Dictionary(Of Integer, Boolean) = New Dictionary(Of Integer, Boolean)
        Dim Ano As Integer
        Dim Bloq As Boolean
        Dim Fechado As Boolean
        Dim AnoData As Integer

        For Each dw As DataRow In dt.Rows

            Ano = dw.Try(I_Ano.Columns.Ano, 0)
            Bloq = dw.Try(I_Ano.Columns.Bloqueado, False)

            If dcAnos.ContainsKey(Ano) = False Then
                dcAnos.Add(Ano, Bloq)
            End If
        Next
        '' Anos ordenados por ordem DESC ######
        For Each Al As I_InventarioAlteracao In LstAlteracoes
            ' Ano para aceder ao dicionário - pesquisa mais rápida que o obj Date()
            AnoData = Al.Data.Year

            ' Example: with year Y locked and Y+1 open, alterations dated in Y and in Y+2 are
            ' returned and one in Y+1 is not, since Y+2 has no row.
            If dcAnos.ContainsKey(AnoData) Then
                Fechado = dcAnos(AnoData)
                If Fechado Then
                    Lst.Add(Al.Pk_InventarioAlteracao)
                End If
            Else
                '' caso não exista o ano no dicionario (ano da alteração é maior que o ano mais elevado ou não há ano) - set Bloqueada
                Lst.Add(Al.Pk_InventarioAlteracao)

            End If
        Next
        Return Lst
    End Function

    ''' <summary>
    ''' Reports whether any conference log lists this item number as checked. AnoEncontrado receives
    ''' the year of the log being read.
    ''' </summary>
    Public Function BemFoiConferido(ByVal NumInventario As Integer, ByRef AnoEncontrado As Integer) As Boolean
        ''Selecciona todas as colunas da tabela I_ConferenciasLog que estao editadas

        Dim dt As DataTable = New [Select](I_ConferenciasLog.Columns.Verificacoes, I_ConferenciasLog.Columns.AnoCivil).From(I_ConferenciasLog.Schema).Where(I_ConferenciasLog.Columns.CreatedBy).IsNotEqualTo(I_ConferenciasLog.Columns.ModifiedOn).ExecuteDataSet().Tables(0)

        Dim Resultado As Boolean = False
        Dim Txt As String

        For Each dr As DataRow In dt.Rows

            ' A NULL Verificacoes value falls back to an empty JSON array, which Newtonsoft.Json
            ' reads as an empty list.
            Txt = dr.Try(I_ConferenciasLog.Columns.Verificacoes, "[]")

            ' AnoEncontrado is set for every row read before the match test, so after a False
            ' result it holds the year of the last row read, or its incoming value when no row was
            ' read.
            AnoEncontrado = dr.Try(I_ConferenciasLog.Columns.AnoCivil, 0)
            Dim Lst As List(Of Dto.DTOVerificadosConf) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Dto.DTOVerificadosConf))(Txt)

            ' JSON text "null" deserializes to Nothing, and such rows are skipped.
            If Lst Is Nothing Then Continue For

            ' A match needs both the same number and Conf set to True; an entry listed but not
            ' confirmed does not count.
            Dim BemaEncontrado As Boolean = Lst.Exists(Function(x As DTOVerificadosConf) x.NumInv = NumInventario And x.Conf)

            If BemaEncontrado Then
                ''Construir a linha das verificações caso exista - usar nas Conf perdidas para verificar se o bem já está verificado <b>NOuTRO</b> ANO
                Resultado = True
                Exit For
            End If

        Next

        Return Resultado

    End Function

    Public Function TrocouNumInventario(ByVal PkInventario As Integer, ByVal NumInventario As Integer) As Boolean

        ''Devolver True se Trocou - True tb é quando não existe o Inventário ou há um erro

        Dim i As I_Inventario = New I_Inventario(PkInventario)
        ' An unknown item returns False; otherwise True exactly when the stored number differs
        ' from NumInventario.
        If i.IsNew Then Return False

        Return If(i.NumInventario <> NumInventario, True, False)

    End Function
    Public Function PodeAlterarUsarNumInventario(ByVal PkInventario As Integer, ByVal NumInventario As Integer, ByRef Erro As String) As Boolean
        ''Devolver False no caso de não ser possivel alterar o Nº de Inventário Atual

        ''SELECT [I_Inventario].Pk_Inventario, [I_Inventario].NumInventario FROM  [I_Inventario] WHERE [I_Inventario].Pk_Inventario=9999  ORDER BY [I_Inventario].Pk_Inventario  DESC;

        Dim i As I_Inventario = New I_Inventario(PkInventario)
        ' An unchanged number is always allowed. For a changed one the answer comes from
        ' EstaReferenciadoContabilidade, which returns False, so the method returns True.
        If i.NumInventario = NumInventario Then Return True

        If EstaReferenciadoContabilidade(PkInventario, NumInventario, i.NumInventario, Erro) Then
            Return False
        End If

        Return True
    End Function

    Public Function EstaReferenciadoContabilidade(ByVal IdInventario As Integer, ByVal NumInventario As Integer, ByVal NumInventario2 As Integer, ByRef Erro As String) As Boolean
        ' Returns False for every input and leaves Erro unchanged.
        Return False
    End Function

    Public Function PodeApagarLinhaAlteracao(ByVal Pk_InventarioAlteracao As Integer) As Boolean

        Dim Alt As I_InventarioAlteracao = New I_InventarioAlteracao(Pk_InventarioAlteracao)
        ' A key with no alteration row is reported as deletable.
        If Alt.IsNew Then
            Return True
        End If

        Dim Linhas As List(Of Integer) = GetIdsLinhasAlteracaobloqueadas(Alt.Fk_Inventario)
        ' Deletable only when the row's year is neither locked nor missing from the year table,
        ' using the same list the item screens use.
        Return Not Linhas.Contains(Pk_InventarioAlteracao)
    End Function


#End Region

    Public Function DevDcMotivosAbate() As Dictionary(Of Integer, String)
        Dim dc As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
        ' Rows whose key reads as 0 are skipped. Add is used without a ContainsKey test, so the
        ' keys of the other rows must be distinct.
        Dim dt As DataTable = New [Select]().From(I_MotivoAbate.Schema).ExecuteDataSet().Tables(0)
        Dim tx As String
        Dim pk As Integer
        For Each dr As DataRow In dt.Rows
            pk = dr.Try(I_MotivoAbate.Columns.PK_MotivoAbate, 0)
            tx = dr.Try(I_MotivoAbate.Columns.Descricao, "")
            If pk <> 0 Then
                dc.Add(pk, tx)
            End If
        Next
        Return dc

    End Function

    Public Function DevMotivoAbate(ByVal FkMotivoAbate As Integer) As I_MotivoAbate
        ' Returns the record even when the key is unknown, with IsNew set.
        Return New I_MotivoAbate(FkMotivoAbate)
    End Function

    Public Function DevDcIdResponsavelNome() As Dictionary(Of Integer, String)
        Dim dc As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
        Dim dt As DataTable = New [Select]().From(I_Responsavel.Schema).ExecuteDataSet().Tables(0)
        Dim tx As String
        Dim pk As Integer
        For Each dr As DataRow In dt.Rows
            pk = dr.Try(I_Responsavel.Columns.Pk_Responsavel, 0)
            tx = dr.Try(I_Responsavel.Columns.Nome, "")
            ' A repeated key keeps the first name read, and responsibles with no name map to empty
            ' text.
            If dc.ContainsKey(pk) = False Then
                dc.Add(pk, tx)
            End If
        Next

        Return dc

    End Function

End Class

End Namespace
