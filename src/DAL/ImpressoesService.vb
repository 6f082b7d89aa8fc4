Imports InvDAL.Dto
Imports SubSonic
Imports System.Data.SqlClient
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Collections
Imports InovarMais.Core.Extensions.Strings
Imports InovarMais.Core.Extensions.Data

Namespace DAL


''' <summary>
''' Produces the data behind the inventory reports: a record for a single item (F001) and yearly
''' tables for acquisitions, alterations and write-offs (F002), increases and decreases with
''' depreciation (F003), and a summary of movements (F004). The yearly methods load whole tables
''' into memory and test each item against the year. They rely on GeraAmortizacao for a per-year
''' depreciation schedule, whose last entry shows whether the item was still being depreciated in
''' that year.
''' </summary>
Public Class ImpressoesService

    ''' <summary>
    ''' Gathers one item's record and each lookup it references into a DTOReportF1. Every New
    ''' I_xxx(key) call does its own load. Returns Nothing when the item has no classification key,
    ''' because the code split below needs a classification string.
    ''' </summary>
    Public Function ImprimirMapaF001(ByVal Pk_Inventario As Integer, ByVal NomeEscola As String) As DTOReportF1
        Dim Inventario As New I_Inventario(Pk_Inventario)
        ' Latest alteration of the item, or Nothing when it has none. In that case every value
        ' that depends on an alteration (code, annual depreciation, useful life, month-year and
        ' added value) keeps its default.
        Dim InventarioAlteracao = DaUltimaLinhaAlteracaoDoInventario(Pk_Inventario)
        ' The acquisition and write-off rows are loaded through their Fk_Inventario column with
        ' the item's key, not through their own primary keys.
        Dim InventarioAquisicao As New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)
        Dim InventarioAbate As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)

        ' Guard for the classification parsing that follows. A zero key means no classification is
        ' attached.
        If (Inventario.Fk_ClassificacaoInventario = 0) Then
            Return Nothing
        End If

        Dim Classificacao As New I_ClassificacaoInventario(Inventario.Fk_ClassificacaoInventario)

        ' The classification code is split by position: 3 characters of class, 2 of asset type,
        ' and the rest as the asset code. For "12345678" this gives "123", "45" and "678". A code
        ' shorter than 5 characters makes Substring throw ArgumentOutOfRangeException, and exactly
        ' 5 characters yields an empty asset code.
        Dim CodClass As String = Classificacao.Classificacao.Substring(0, 3)
        Dim CodTipoBem As String = Classificacao.Classificacao.Substring(3, 2)
        Dim CodBem As String = Classificacao.Classificacao.Substring(5)

        Dim Actividade As New I_Actividade(Inventario.Fk_Actividade)
        Dim Local As New I_Local(Inventario.Fk_Local)
        Dim Aquisicao As New I_CodAquisicao(InventarioAquisicao.Fk_CodAquisicao)
        Dim TipoPaga As New I_TipoDespesaAquisicao(InventarioAquisicao.Fk_TipoDespesaAquisicao)
        Dim Fornecedor As New I_Fornecedor(Inventario.Fk_Fornecedor)
        Dim Abate As New I_CodAbate(InventarioAbate.Fk_CodAbate)
        ' Starts as an empty code object, so Alteracao.Codigo can be passed to the report even
        ' when the item has no alteration.
        Dim Alteracao As New I_CodAlteracao
        If (Not InventarioAlteracao Is Nothing) Then
            Alteracao = New I_CodAlteracao(InventarioAlteracao.Fk_CodAlteracao)
        End If

        ' Dates become strings only when the nullable column has a value; otherwise the report
        ' gets "". The assignment relies on VB's implicit Date-to-String conversion, so the text
        ' follows the current culture.
        Dim vDataInventario = ""
        Dim vDataIncioActividade = ""
        Dim vDataFimActividade = ""
        Dim vDataAbate = ""
        If (Inventario.DataHasValue) Then
            vDataInventario = Inventario.Data
        End If
        If (InventarioAquisicao.DataInicioHasValue) Then
            vDataIncioActividade = InventarioAquisicao.DataInicio
        End If
        If (InventarioAquisicao.DataTermoHasValue) Then
            vDataFimActividade = InventarioAquisicao.DataTermo
        End If
        If (InventarioAbate.DataHasValue) Then
            vDataAbate = InventarioAbate.Data
        End If

        ' At most one of these four values receives the acquisition value, chosen by the expense
        ' type key. A key outside 1 to 4 leaves all four at 0. For example, key 2 with Valor 500
        ' gives Compra 500 and 0 for the other three.
        Dim vValorInciailEntrada As Double = 0
        Dim vValorInciailCompra As Double = 0
        Dim vValorInciailCabaz As Double = 0
        Dim vValorInciailOferta As Double = 0

        ' Switches on the key of the loaded expense type row rather than on the acquisition's
        ' foreign key, so the value read back from that lookup decides the case.
        Select Case TipoPaga.Pk_TipoDespesaAquisicao
            Case 1
                vValorInciailEntrada = InventarioAquisicao.Valor
            Case 2
                vValorInciailCompra = InventarioAquisicao.Valor
            Case 3
                vValorInciailCabaz = InventarioAquisicao.Valor
            Case 4
                vValorInciailOferta = InventarioAquisicao.Valor

        End Select

        Dim vAmortizacaoAnual As Double = 0
        Dim vVidaUtil As Double = 0
        Dim vValorAlteracao As Double = 0
        Dim vMesAnoAlteracao As String = ""
        If (Not InventarioAlteracao Is Nothing) Then
            ' Annual depreciation is the last alteration's rate applied to the original
            ' acquisition value, not to the altered value: rate 20 on Valor 1000 gives 200.
            ' Without an alteration it stays 0, as do useful life and the altered value.
            vAmortizacaoAnual = (InventarioAlteracao.TaxaAmortisacao * InventarioAquisicao.Valor) / 100
            vVidaUtil = InventarioAlteracao.VidaUtil
            vValorAlteracao = InventarioAlteracao.ValorAlteracao
            ' Month and year are joined with a hyphen and the month has no zero padding, so month
            ' 3 gives "3-" followed by the year.
            vMesAnoAlteracao = (InventarioAlteracao.Data.Month & "-" & InventarioAlteracao.Data.Year)


        End If

        ' Three-state text: "" when the purchase option is null, otherwise "Sim" or "Não".
        Dim vOpcaoCompra As String = ""
        If (InventarioAquisicao.OpcaoCompraHasValue) Then
            If (InventarioAquisicao.OpcaoCompra) Then
                vOpcaoCompra = "Sim"
            Else
                vOpcaoCompra = "Não"
            End If
        End If

        Dim vEdificio As String = ""
        Dim vPiso As String = ""
        Dim vSala As String = ""

        ' Building, floor and room are loaded by key. IsNew stays true when no row was loaded, and
        ' then the description remains "".
        Dim Edificio As New I_Edificio(Inventario.FK_Edificio)
        Dim Piso As New I_Piso(Inventario.FK_Piso)
        Dim Sala As New I_Sala(Inventario.FK_Sala)

        If (Not Edificio.IsNew) Then
            vEdificio = Edificio.Descricao
        End If

        If (Not Piso.IsNew) Then
            vPiso = Piso.Descricao
        End If

        If (Not Sala.IsNew) Then
            vSala = Sala.Descricao
        End If

        ' Arguments are positional and must follow the DTOReportF1 constructor order. The updated
        ' value adds only the latest alteration to the acquisition value: Valor 1000 with a last
        ' alteration of 200 gives 1200, and earlier alterations are not summed.
        Return New DTOReportF1(NomeEscola, Classificacao.Designacao, CodClass, CodTipoBem, CodBem, Actividade.Actividade,
                               Inventario.NumInventario, Local.Designacao, Aquisicao.Designacao, Fornecedor.Nome,
                               Inventario.NumRequisicaoOficial, vDataInventario, Classificacao.VidaUtil,
                               Classificacao.TaxaAmortizacao, Inventario.RefMarca, Inventario.Modelo, Inventario.Cor,
                               Inventario.Comprimento, Inventario.Largura, Inventario.Altura, InventarioAquisicao.ValorContrato,
                               InventarioAquisicao.NumeroRendas, InventarioAquisicao.ValorRenda, vDataIncioActividade, vDataFimActividade,
                               InventarioAquisicao.ValorResidual, vOpcaoCompra, Inventario.ClassificacaoEconomica,
                               Inventario.ClassificacaoPatrimonial, Inventario.ClassificacaoFuncional,
                               Alteracao.Codigo, vValorAlteracao, vVidaUtil, vMesAnoAlteracao,
                               InventarioAquisicao.Valor + vValorAlteracao, Abate.Designacao,
                               InventarioAbate.Receita, InventarioAbate.ClassificacaoReceita, vDataAbate,
                               Inventario.Observacao, vValorInciailEntrada, vValorInciailCompra, vValorInciailCabaz,
                               vValorInciailOferta, vAmortizacaoAnual, vEdificio, vPiso, vSala, Inventario.NumFactura)
    End Function

#Region "F002"
    ''' <summary>
    ''' Lists items registered in Ano that are still in service in it. The query keeps only items
    ''' dated in Ano. Items whose schedule ends before Ano, or that were written off in or before
    ''' Ano, are then skipped. Each remaining item gives one row with the alteration and write-off
    ''' columns left blank or 0.
    ''' </summary>
    Public Function ImprimirMapaF002_Acrescimo(ByVal Ano As Integer) As DataTable
        ' Only this F002 method filters by year in SQL. The Integer year is concatenated into the
        ' statement, and the rows come back as an I_InventarioCollection through the "Inventario"
        ' provider.
        Dim Inventario = New SubSonic.InlineQuery(SubSonic.DataService.GetInstance("Inventario")).ExecuteAsCollection(Of I_InventarioCollection)("SELECT * FROM I_Inventario WHERE YEAR(Data) = " & Ano)
        ' The acquisition and write-off tables are loaded whole and searched per item with
        ' List.Find, which returns the first row whose Fk_Inventario matches.
        Dim InventarioAquisicao = New I_InventarioAquisicaoCollection().Load.GetList
        Dim InventarioAbate = New I_InventarioAbateCollection().Load.GetList
        ' Collects the classification keys of the loaded items, so the next query fetches only
        ' those classifications through an IN filter.
        Dim ClassificacaoInventario = Lists.Distinct(Of I_Inventario, Integer)(Inventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ListaClassificacaoInventario = DB.Select.From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ClassificacaoInventario).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList
        Dim ListaActividades = New I_ActividadeCollection().Load.GetList

        Dim ListaAquisicoes = New I_CodAquisicaoCollection().Load.GetList

        ' The 18 columns and their order form the layout shared by the three F002 tables. Rows.Add
        ' fills them by position, so adding or moving a column means changing every Rows.Add call
        ' in this region.
        Dim Tab As New DataTable
        Tab.Columns.Add("CodigoActividade", GetType(String))
        Tab.Columns.Add("CodigoClasse", GetType(String))
        Tab.Columns.Add("CodigoTipoBem", GetType(String))
        Tab.Columns.Add("CodigoBem", GetType(String))
        Tab.Columns.Add("NumeroInventario", GetType(Integer))
        Tab.Columns.Add("DescricaoBem", GetType(String))
        Tab.Columns.Add("TipoAquisicao", GetType(String))
        Tab.Columns.Add("AnoAquisicao", GetType(String))
        Tab.Columns.Add("ValorAquisicao", GetType(Double))
        Tab.Columns.Add("TipoAlteracoes", GetType(String))
        Tab.Columns.Add("AnoAlteracoes", GetType(String))
        Tab.Columns.Add("ValorAlteracoes", GetType(Double))
        Tab.Columns.Add("VidaUtil", GetType(Integer))
        Tab.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        Tab.Columns.Add("TipoAbate", GetType(String))
        Tab.Columns.Add("AnoAbate", GetType(String))
        Tab.Columns.Add("Receita_RubricaOrcamental", GetType(String))
        Tab.Columns.Add("Receita_Valor", GetType(Double))

        Tab.AcceptChanges()

        For Each l In Inventario
            Dim InvDoAno = l

            ' The query already restricts the year to Ano, so this test holds for every loaded
            ' row. It keeps the loop body the same as in the sibling F002 methods.
            If (InvDoAno.Data.Year <= Ano) Then

                Dim vPk_Inventario = InvDoAno.Pk_Inventario
                Dim Fk_Actividade = InvDoAno.Fk_Actividade
                Dim vFkClassificacaoInventario = InvDoAno.Fk_ClassificacaoInventario

                ' GeraAmortizacao returns Nothing when the item has no gross value, and an empty
                ' list when it starts in the current calendar year or later. Otherwise it returns
                ' one entry per year. Only the last entry is used here.
                Dim ListaAmortizacao = GeraAmortizacao(InvDoAno.Pk_Inventario)

                Dim Amortizacao As InvDAL.Dto.DTOAmortizacao = Nothing
                If (Not ListaAmortizacao Is Nothing) Then
                    If (ListaAmortizacao.Count > 0) Then
                        Amortizacao = ListaAmortizacao.Item(ListaAmortizacao.Count - 1)
                    End If
                End If

                ' An item whose last schedule entry is dated before Ano is left out; a last entry
                ' in Ano or later keeps it. With Ano = N, a last entry in N-1 skips the item. The
                ' schedule stops at the year before the current calendar year, so asking for the
                ' current year skips every item with a non-empty schedule.
                If Not Amortizacao Is Nothing Then
                    If (Amortizacao.Data.Year < Ano) Then
                        Continue For
                    End If
                End If

                'Abate
                '===============
                Dim Abate = InventarioAbate.Find(Function(x) x.Fk_Inventario = vPk_Inventario)
                ' A write-off in Ano or earlier removes the item from the acquisitions list; a
                ' write-off dated after Ano does not.
                If (Abate.DataHasValue) Then
                    If (Abate.Data.Year <= Ano) Then
                        Continue For
                    End If
                End If
                '===========

                'Actividade
                Dim vActividade = ""
                ' The activity text stays "" when the key matches no loaded activity.
                Dim Actiivdade1 = ListaActividades.Find(Function(x) x.Pk_Actividades = Fk_Actividade)
                If (Not Actiivdade1 Is Nothing) Then
                    vActividade = Actiivdade1.Actividade
                End If

                'Classificação inventário
                Dim ClasseInventario = ListaClassificacaoInventario.Find(Function(x) x.Pk_ClassificacaoInventario = vFkClassificacaoInventario)
                ' Same positional split of the classification code as in ImprimirMapaF001: 3
                ' characters, 2 characters and the remainder.
                Dim CodClass As String = ClasseInventario.Classificacao.Substring(0, 3)
                Dim CodTipoBem As String = ClasseInventario.Classificacao.Substring(3, 2)
                Dim CodBem As String = ClasseInventario.Classificacao.Substring(5)

                'aquisição / object
                Dim vAquisicao = InventarioAquisicao.Find(Function(d) d.Fk_Inventario = vPk_Inventario)
                ' The acquisition type code stays "" when the acquisition's code key matches no
                ' row.
                Dim vCodAquisicao = ListaAquisicoes.Find(Function(f) f.Pk_CodAquisicao = vAquisicao.Fk_CodAquisicao)
                Dim vCodigoAquisicao = ""

                If (Not vCodAquisicao Is Nothing) Then
                    vCodigoAquisicao = vCodAquisicao.Codigo
                End If

                ' The alteration and write-off columns are filled with "" and 0. The updated value
                ' equals the acquisition value, since no alteration is applied in this report. The
                ' DataTable converts the integer year into the String AnoAquisicao column.
                Tab.Rows.Add(vActividade, CodClass, CodTipoBem, CodBem, InvDoAno.NumInventario, ClasseInventario.Designacao, vCodigoAquisicao, InvDoAno.Data.Year, vAquisicao.Valor, "",
                             "", 0, ClasseInventario.VidaUtil, vAquisicao.Valor, "", "", "", 0)

            End If
        Next

        Return Tab

    End Function

    ''' <summary>
    ''' Lists items dated up to Ano that are still in service in Ano and whose latest alteration
    ''' within Ano has a non-zero value. Unlike the acquisitions table, it loads every item, so
    ''' items from earlier years appear when they were altered in Ano.
    ''' </summary>
    Public Function ImprimirMapaF002_Alteracao(ByVal Ano As Integer) As DataTable
        Dim Inventario = New I_InventarioCollection().Load
        Dim InventarioAquisicao = New I_InventarioAquisicaoCollection().Load.GetList
        Dim InventarioAbate = New I_InventarioAbateCollection().Load.GetList
        Dim ClassificacaoInventario = Lists.Distinct(Of I_Inventario, Integer)(Inventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ListaClassificacaoInventario = DB.Select.From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ClassificacaoInventario).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList

        Dim ListaActividades = New I_ActividadeCollection().Load.GetList

        Dim ListaAquisicoes = New I_CodAquisicaoCollection().Load.GetList
        Dim ListaAlteracoes = New I_CodAlteracaoCollection().Load.GetList

        Dim Tab As New DataTable
        Tab.Columns.Add("CodigoActividade", GetType(String))
        Tab.Columns.Add("CodigoClasse", GetType(String))
        Tab.Columns.Add("CodigoTipoBem", GetType(String))
        Tab.Columns.Add("CodigoBem", GetType(String))
        Tab.Columns.Add("NumeroInventario", GetType(Integer))
        Tab.Columns.Add("DescricaoBem", GetType(String))
        Tab.Columns.Add("TipoAquisicao", GetType(String))
        Tab.Columns.Add("AnoAquisicao", GetType(String))
        Tab.Columns.Add("ValorAquisicao", GetType(Double))
        Tab.Columns.Add("TipoAlteracoes", GetType(String))
        Tab.Columns.Add("AnoAlteracoes", GetType(String))
        Tab.Columns.Add("ValorAlteracoes", GetType(Double))
        Tab.Columns.Add("VidaUtil", GetType(Integer))
        Tab.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        Tab.Columns.Add("TipoAbate", GetType(String))
        Tab.Columns.Add("AnoAbate", GetType(String))
        Tab.Columns.Add("Receita_RubricaOrcamental", GetType(String))
        Tab.Columns.Add("Receita_Valor", GetType(Double))

        Tab.AcceptChanges()

        For Each l In Inventario
            Dim InvDoAno = l

            If (InvDoAno.Data.Year <= Ano) Then

                Dim vPk_Inventario = InvDoAno.Pk_Inventario
                Dim Fk_Actividade = InvDoAno.Fk_Actividade
                Dim vFkClassificacaoInventario = InvDoAno.Fk_ClassificacaoInventario

                ' Same schedule test as in ImprimirMapaF002_Acrescimo: items whose last schedule
                ' entry is dated before Ano are skipped.
                Dim ListaAmortizacao = GeraAmortizacao(InvDoAno.Pk_Inventario)

                Dim Amortizacao As InvDAL.Dto.DTOAmortizacao = Nothing
                If (Not ListaAmortizacao Is Nothing) Then
                    If (ListaAmortizacao.Count > 0) Then
                        Amortizacao = ListaAmortizacao.Item(ListaAmortizacao.Count - 1)
                    End If
                End If

                If Not Amortizacao Is Nothing Then
                    If (Amortizacao.Data.Year < Ano) Then
                        Continue For
                    End If
                End If

                Dim vActividade = ""
                Dim Actiivdade1 = ListaActividades.Find(Function(x) x.Pk_Actividades = Fk_Actividade)
                If (Not Actiivdade1 Is Nothing) Then
                    vActividade = Actiivdade1.Actividade
                End If

                'Abate
                '===============
                Dim Abate = InventarioAbate.Find(Function(x) x.Fk_Inventario = vPk_Inventario)
                ' An item written off in or before Ano is excluded, so an alteration made in the
                ' write-off year is not listed.
                If (Abate.DataHasValue) Then
                    If (Abate.Data.Year <= Ano) Then
                        Continue For
                    End If
                End If
                '===========

                'Classificação inventário
                Dim ClasseInventario = ListaClassificacaoInventario.Find(Function(x) x.Pk_ClassificacaoInventario = vFkClassificacaoInventario)
                Dim CodClass As String = ClasseInventario.Classificacao.Substring(0, 3)
                Dim CodTipoBem As String = ClasseInventario.Classificacao.Substring(3, 2)
                Dim CodBem As String = ClasseInventario.Classificacao.Substring(5)

                'aquisição / object
                Dim vAquisicao = InventarioAquisicao.Find(Function(d) d.Fk_Inventario = vPk_Inventario)
                Dim vCodAquisicao = ListaAquisicoes.Find(Function(f) f.Pk_CodAquisicao = vAquisicao.Fk_CodAquisicao)
                Dim vCodigoAquisicao = ""
                If (Not vCodAquisicao Is Nothing) Then
                    vCodigoAquisicao = vCodAquisicao.Codigo
                End If

                Dim vCodigoAlteracao As String
                Dim vAnoAlteracao As String
                Dim vValorAlteracao As Double
                ' Returns one row per alteration of the item in Ano, newest first, so Rows(0) is
                ' the latest of the year. An item with none keeps a blank code and year and a
                ' value of 0.
                Dim vTabAlteracao = DaUtilmaAlteracaoDoAno(vPk_Inventario, Ano)
                vAnoAlteracao = ""
                vCodigoAlteracao = ""
                vValorAlteracao = 0
                If (vTabAlteracao.Rows.Count > 0) Then
                    ' The ordinals follow the SELECT list of DaUtilmaAlteracaoDoAno: 2 is
                    ' Fk_CodAlteracao, 3 the Data aggregate and 4 ValorAlteracao. Reordering that
                    ' SELECT breaks these reads. The code text comes from the alteration code list
                    ' loaded before the loop.
                    vCodigoAlteracao = ListaAlteracoes.Find(Function(j) j.Pk_CodAlteracao = CInt(vTabAlteracao.Rows(0)(2))).Codigo
                    If (vTabAlteracao.Rows(0)(3) IsNot DBNull.Value) Then
                        vAnoAlteracao = CStr(CDate(vTabAlteracao.Rows(0)(3)).Year)
                    End If
                    If (vTabAlteracao.Rows(0)(4) IsNot DBNull.Value) Then
                        vValorAlteracao = CDbl(vTabAlteracao.Rows(0)(4))
                    End If
                End If


                'nota impoortante
                'o preco esperado para a vida util  e calculado pelo de Classificao do inventario
                'a vida util e a taxa amortizacao tbm sao buscados aa classificacao de inventario
                If (vValorAlteracao <> 0) Then
                    ' Only a non-zero latest alteration produces a row. The updated value is the
                    ' acquisition value plus that one alteration, so Valor 1000 with an alteration
                    ' of -150 gives 850.
                    Tab.Rows.Add(vActividade, CodClass, CodTipoBem, CodBem, InvDoAno.NumInventario, ClasseInventario.Designacao, vCodigoAquisicao, InvDoAno.Data.Year, vAquisicao.Valor,
                                 vCodigoAlteracao, vAnoAlteracao, vValorAlteracao, ClasseInventario.VidaUtil, vAquisicao.Valor + vValorAlteracao, "", "", "", 0)
                End If

            End If
        Next

        Return Tab

    End Function

    ''' <summary>
    ''' Lists items dated up to Ano that were not written off before Ano and whose schedule reaches
    ''' Ano. The write-off fields are filled only when the write-off year equals Ano. Every other
    ''' kept item is still added, with those fields empty and 0.
    ''' </summary>
    Public Function ImprimirMapaF002_Abate(ByVal Ano As Integer) As DataTable
        Dim Inventario = New I_InventarioCollection().Load
        Dim InventarioAquisicao = New I_InventarioAquisicaoCollection().Load.GetList
        Dim InventarioAbate = New I_InventarioAbateCollection().Load.GetList
        Dim ClassificacaoInventario = Lists.Distinct(Of I_Inventario, Integer)(Inventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ListaClassificacaoInventario = DB.Select.From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ClassificacaoInventario).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList
        Dim ListaActividades = New I_ActividadeCollection().Load.GetList

        Dim ListaCodAbate = New I_CodAbateCollection().Load().GetList()
        Dim ListaAquisicoes = New I_CodAquisicaoCollection().Load.GetList

        Dim Tab As New DataTable
        Tab.Columns.Add("CodigoActividade", GetType(String))
        Tab.Columns.Add("CodigoClasse", GetType(String))
        Tab.Columns.Add("CodigoTipoBem", GetType(String))
        Tab.Columns.Add("CodigoBem", GetType(String))
        Tab.Columns.Add("NumeroInventario", GetType(Integer))
        Tab.Columns.Add("DescricaoBem", GetType(String))
        Tab.Columns.Add("TipoAquisicao", GetType(String))
        ' AnoAquisicao is an Integer column here, while the other two F002 tables declare it as
        ' String.
        Tab.Columns.Add("AnoAquisicao", GetType(Integer))
        Tab.Columns.Add("ValorAquisicao", GetType(Double))
        Tab.Columns.Add("TipoAlteracoes", GetType(String))
        Tab.Columns.Add("AnoAlteracoes", GetType(String))
        Tab.Columns.Add("ValorAlteracoes", GetType(Double))
        Tab.Columns.Add("VidaUtil", GetType(Integer))
        Tab.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        Tab.Columns.Add("TipoAbate", GetType(String))
        Tab.Columns.Add("AnoAbate", GetType(String))
        Tab.Columns.Add("Receita_RubricaOrcamental", GetType(String))
        Tab.Columns.Add("Receita_Valor", GetType(Double))

        Tab.AcceptChanges()

        For Each l In Inventario
            Dim InvDoAno = l

            If (InvDoAno.Data.Year <= Ano) Then

                Dim vPk_Inventario = InvDoAno.Pk_Inventario
                Dim Fk_Actividade = InvDoAno.Fk_Actividade
                Dim vFkClassificacaoInventario = InvDoAno.Fk_ClassificacaoInventario

                Dim vActividade = ""
                Dim Actiivdade1 = ListaActividades.Find(Function(x) x.Pk_Actividades = Fk_Actividade)
                If (Not Actiivdade1 Is Nothing) Then
                    vActividade = Actiivdade1.Actividade
                End If

                'Classificação inventário
                Dim ClasseInventario = ListaClassificacaoInventario.Find(Function(x) x.Pk_ClassificacaoInventario = vFkClassificacaoInventario)
                Dim CodClass As String = ClasseInventario.Classificacao.Substring(0, 3)
                Dim CodTipoBem As String = ClasseInventario.Classificacao.Substring(3, 2)
                Dim CodBem As String = ClasseInventario.Classificacao.Substring(5)

                'aquisição / object
                Dim vAquisicao = InventarioAquisicao.Find(Function(d) d.Fk_Inventario = vPk_Inventario)
                Dim vCodAquisicao = ListaAquisicoes.Find(Function(f) f.Pk_CodAquisicao = vAquisicao.Fk_CodAquisicao)
                Dim vCodigoAquisicao = ""
                If (Not vCodAquisicao Is Nothing) Then
                    vCodigoAquisicao = vCodAquisicao.Codigo
                End If

                ' The write-off row and its code are looked up before the date test, so the code
                ' text is ready for the row.
                Dim Abate = InventarioAbate.Find(Function(x) x.Fk_Inventario = vPk_Inventario)
                Dim vCodAbate = ListaCodAbate.Find(Function(y) y.Pk_CodAbate = Abate.Fk_CodAbate)
                Dim vCodigoAbate = ""
                If (Not vCodAbate Is Nothing) Then
                    vCodigoAbate = vCodAbate.Codigo
                End If

                'verifica a data de Abate
                '=========================
                If (Abate.DataHasValue) Then
                    ' A strict comparison, unlike the other tables: an item written off in Ano
                    ' stays in this report, because that is the year the write-off is shown.
                    If (Abate.Data.Year < Ano) Then
                        Continue For
                    End If
                End If
                '=========================

                Dim vAnoValorCalculo As String = ""
                Dim vClassificacaoCalculo As String = ""
                Dim vValorCalculo As Double = 0
                ' The year is read from the write-off date before DataHasValue is checked. The
                ' receipt's budget classification and amount fill the last two columns.
                If (Abate.Data.Year = Ano) Then
                    If (Abate.DataHasValue) Then
                        vAnoValorCalculo = Abate.Data.Year
                    End If
                    vClassificacaoCalculo = Abate.ClassificacaoReceita
                    vValorCalculo = Abate.Receita
                End If

                'buscar a ultima amortização
                '============================
                Dim ListaAmortizacao = GeraAmortizacao(InvDoAno.Pk_Inventario)
                Dim Amortizacao As InvDAL.Dto.DTOAmortizacao = Nothing
                If (Not ListaAmortizacao Is Nothing) Then
                    If (ListaAmortizacao.Count > 0) Then
                        Amortizacao = ListaAmortizacao.Item(ListaAmortizacao.Count - 1)
                    End If
                End If

                If Not Amortizacao Is Nothing Then
                    If (Amortizacao.Data.Year < Ano) Then
                        Continue For
                    End If
                End If
                '===========================

                Tab.Rows.Add(vActividade, CodClass, CodTipoBem, CodBem, InvDoAno.NumInventario, ClasseInventario.Designacao, vCodigoAquisicao, InvDoAno.Data.Year, vAquisicao.Valor,
                             "", "", 0, ClasseInventario.VidaUtil, vAquisicao.Valor, vCodigoAbate, vAnoValorCalculo, vClassificacaoCalculo, vValorCalculo)

            End If
        Next

        Return Tab

    End Function
#End Region

#Region "F003"
    ''' <summary>
    ''' Depreciation table for items whose alterations add value. A kept item has a schedule entry
    ''' in Ano, a schedule that does not end before Ano, no write-off up to Ano, and a positive sum
    ''' of alterations other than code 3. Each row carries prior, current and accumulated
    ''' depreciation and the resulting net value.
    ''' </summary>
    Public Function ImprimirMapaF003_DeAcrescimo(ByVal Ano As Integer) As DataTable
        Dim Inventario = New I_InventarioCollection().Load
        '=============================
        Dim InventarioAquisicao = New I_InventarioAquisicaoCollection().Load.GetList
        Dim InventarioAlteracao = New I_InventarioAlteracaoCollection().Load.GetList
        Dim InventarioAbate = New I_InventarioAbateCollection().Load().GetList
        '================================
        Dim ClassificacaoInventario = Lists.Distinct(Of I_Inventario, Integer)(Inventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ListaClassificacaoInventario = DB.Select.From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ClassificacaoInventario).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList
        Dim ListaActividades = New I_ActividadeCollection().Load.GetList

        Dim ListaAquisicoes = New I_CodAquisicaoCollection().Load().GetList()
        Dim ListaAlteracoes = New I_CodAlteracaoCollection().Load.GetList
        Dim ListaCodAbate = New I_CodAbateCollection().Load().GetList()

        Dim Tab As New DataTable
        Tab.Columns.Add("CodigoActividade", GetType(String))
        Tab.Columns.Add("CodigoClasse", GetType(String))
        Tab.Columns.Add("CodigoTipoBem", GetType(String))
        Tab.Columns.Add("CodigoBem", GetType(String))
        Tab.Columns.Add("NumeroInventario", GetType(Integer))
        Tab.Columns.Add("DescricaoBem", GetType(String))
        Tab.Columns.Add("DataFactoPatrimonial", GetType(String))
        Tab.Columns.Add("TipoAquisicao", GetType(String))
        Tab.Columns.Add("ValorAquisicaoProducaoOuOutro", GetType(Double))
        Tab.Columns.Add("TipoVariacao", GetType(String))
        Tab.Columns.Add("ValorVariacaoPatrimonial", GetType(Double))
        Tab.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        Tab.Columns.Add("AnosVidaEsperados", GetType(Double))
        Tab.Columns.Add("AmortizacoesAnosAnteriores", GetType(Double))
        Tab.Columns.Add("TaxasAmortizacoesDoAno", GetType(Double))
        Tab.Columns.Add("ValoresAmortizacoesDoAno", GetType(Double))
        Tab.Columns.Add("AmortizacoesAcumulados", GetType(Double))
        Tab.Columns.Add("ValorPatrimonialLiquido", GetType(Double))

        Tab.AcceptChanges()

        'Percorre a lista de invntario
        For Each l In Inventario
            Dim vInvDo_Ano = l


            'Preenche somente os itens de acrescimo
            If (vInvDo_Ano.Data.Year <= Ano) Then
                Dim vPk_Inventario = vInvDo_Ano.Pk_Inventario
                Dim vFkClassificacaoInventario = vInvDo_Ano.Fk_ClassificacaoInventario
                Dim vFK_Actividade = vInvDo_Ano.Fk_Actividade

                'Vai percorrer a listagem de valores
                Dim ListaAmortizacao = GeraAmortizacao(vPk_Inventario)
                ' Nothing means no gross value and therefore no schedule, so the item is left out.
                If ListaAmortizacao Is Nothing Then
                    Continue For
                End If


                '-------------------------------------------
                Dim vAmortizacao = ListaAmortizacao.Find(Function(f) f.Data.Year = Ano)
                If (vAmortizacao Is Nothing) Then
                    Continue For
                End If
                '-------------------------------------------

                'buscar a ultima amortização
                '============================
                Dim Amortizacao As InvDAL.Dto.DTOAmortizacao = Nothing
                ' Reached only after Find succeeded, so the list holds at least one entry and the
                ' last one is always taken.
                If (ListaAmortizacao.Count > 0) Then
                    Amortizacao = ListaAmortizacao.Item(ListaAmortizacao.Count - 1)
                End If

                If Not Amortizacao Is Nothing Then
                    If (Amortizacao.Data.Year < Ano) Then
                        Continue For
                    End If
                End If
                '===========================

                'Aquisicao
                Dim vlAmortizacaoPrevia As Double = 0
                ' Current-year depreciation comes from the entry. When that amount is zero it
                ' falls back to ValorBruto × Taxa / 100; for example, 1000 at rate 20 gives 200.
                Dim vlAmortizacaoAtual As Double = vAmortizacao.ValorAmortizacao

                If (vAmortizacao.ValorAmortizacao = 0) Then
                    vlAmortizacaoAtual = (vAmortizacao.ValorBruto * vAmortizacao.Taxa) / 100
                End If

                'controi a lista de amortizaçao ate ao ano corrente
                '==================================================
                For Each ll In ListaAmortizacao
                    If (ll.Data.Year < Ano) Then
                        vlAmortizacaoPrevia = vlAmortizacaoPrevia + ll.ValorAmortizacao
                    End If
                Next

                'Abate
                '===============
                Dim Abate = InventarioAbate.Find(Function(x) x.Fk_Inventario = vPk_Inventario)
                If (Abate.DataHasValue) Then
                    If (Abate.Data.Year <= Ano) Then
                        Continue For
                    End If
                End If
                '===============

                'Classificação
                Dim ClasseInventario = ListaClassificacaoInventario.Find(Function(x) x.Pk_ClassificacaoInventario = vFkClassificacaoInventario)
                Dim CodClass As String = ClasseInventario.Classificacao.Substring(0, 3)
                Dim CodTipoBem As String = ClasseInventario.Classificacao.Substring(3, 2)
                Dim CodBem As String = ClasseInventario.Classificacao.Substring(5)

                'Actividade
                Dim vActividade = ""
                Dim Actiivdade = ListaActividades.Find(Function(x) x.Pk_Actividades = vFK_Actividade)
                If (Not Actiivdade Is Nothing) Then
                    vActividade = Actiivdade.Actividade
                End If


                Dim vAq = InventarioAquisicao.Find(Function(d) d.Fk_Inventario = vPk_Inventario)
                Dim vAquisicao = ListaAquisicoes.Find(Function(d) d.Pk_CodAquisicao = vAq.Fk_CodAquisicao)
                ' All alterations of the item regardless of year, so the sums below also include
                ' alterations made after Ano.
                Dim vInventarioAlteracao = InventarioAlteracao.FindAll(Function(s) s.Fk_Inventario = vPk_Inventario)

                'Alteracao
                '=============================
                'Var rebuscar a ultima alteracao 
                Dim vAlteracaoCodigo As I_CodAlteracao = Nothing
                ' Latest alteration of the item, used only for the code shown in TipoVariacao. It
                ' is loaded with a separate query for each item.
                Dim vUltimaAlteracao = DaUltimaLinhaAlteracaoDoInventario(vPk_Inventario)
                If (Not vUltimaAlteracao Is Nothing) Then
                    vAlteracaoCodigo = New I_CodAlteracao(vUltimaAlteracao.Fk_CodAlteracao)
                End If

                Dim vSoma_Alteracao_Acrescimo As Double = 0
                '============================================
                For Each j In vInventarioAlteracao
                    ' Alteration code 3 counts as a decrease and is left out; every other code
                    ' counts as an increase. Alterations of 300 (code 1) and -100 (code 3) give
                    ' 300.
                    If (j.Fk_CodAlteracao <> 3) Then
                        vSoma_Alteracao_Acrescimo += j.ValorAlteracao
                    End If
                Next
                '============================================
                If (vSoma_Alteracao_Acrescimo <= 0) Then
                    ' Items whose increase sum is zero or negative produce no row.
                    Continue For
                End If

                ' The updated value is acquisition plus increases; accumulated depreciation is
                ' current plus prior; net is updated minus accumulated. For example, 1000 + 300 =
                ' 1300, 260 + 400 = 660, and 1300 - 660 = 640.
                Dim Pat_Actualizado_Acrescimo As Double = vAq.Valor + vSoma_Alteracao_Acrescimo
                Dim vValorPatrimonializado As Double = vlAmortizacaoAtual + vlAmortizacaoPrevia
                Dim vPatrmonio_Liquido = Pat_Actualizado_Acrescimo - vValorPatrimonializado

                ' DataFactoPatrimonial is the item's own date as "month-year". The variation type
                ' is the latest alteration's code, which need not be one of the increases summed
                ' above.
                Tab.Rows.Add(vActividade, CodClass, CodTipoBem, CodBem, vInvDo_Ano.NumInventario, ClasseInventario.Designacao, vInvDo_Ano.Data.Month & "-" & vInvDo_Ano.Data.Year, vAquisicao.Codigo,
                             vAq.Valor, vAlteracaoCodigo.Codigo, vSoma_Alteracao_Acrescimo, Pat_Actualizado_Acrescimo, ClasseInventario.VidaUtil,
                             vlAmortizacaoPrevia, vAmortizacao.Taxa, vlAmortizacaoAtual, vValorPatrimonializado, vPatrmonio_Liquido)
            End If

        Next

        Return Tab

    End Function

    ''' <summary>
    ''' Mirror of ImprimirMapaF003_DeAcrescimo for decreases, with the same inclusion tests and
    ''' depreciation columns. Only code-3 alterations are summed, and only items with a negative sum
    ''' are reported.
    ''' </summary>
    Public Function ImprimirMapaF003_DeDiminuicao(ByVal Ano As Integer) As DataTable
        Dim Inventario = New I_InventarioCollection().Load
        Dim InventarioAquisicao = New I_InventarioAquisicaoCollection().Load.GetList
        Dim InventarioAlteracao = New I_InventarioAlteracaoCollection().Load.GetList
        Dim InventarioAbate = New I_InventarioAbateCollection().Load.GetList()
        Dim ClassificacaoInventario = Lists.Distinct(Of I_Inventario, Integer)(Inventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ListaClassificacaoInventario = DB.Select.From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ClassificacaoInventario).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList
        Dim ListaActividades = New I_ActividadeCollection().Load.GetList
        Dim ListaAquisicoes = New I_CodAquisicaoCollection().Load().GetList()
        Dim ListaAlteracoes = New I_CodAlteracaoCollection().Load.GetList
        Dim ListaCodAbate = New I_CodAbateCollection().Load().GetList()

        Dim Tab As New DataTable
        Tab.Columns.Add("CodigoActividade", GetType(String))
        Tab.Columns.Add("CodigoClasse", GetType(String))
        Tab.Columns.Add("CodigoTipoBem", GetType(String))
        Tab.Columns.Add("CodigoBem", GetType(String))
        Tab.Columns.Add("NumeroInventario", GetType(Integer))
        Tab.Columns.Add("DescricaoBem", GetType(String))
        Tab.Columns.Add("DataFactoPatrimonial", GetType(String))
        Tab.Columns.Add("TipoAquisicao", GetType(String))
        Tab.Columns.Add("ValorAquisicaoProducaoOuOutro", GetType(Double))
        Tab.Columns.Add("TipoVariacao", GetType(String))
        Tab.Columns.Add("ValorVariacaoPatrimonial", GetType(Double))
        Tab.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        Tab.Columns.Add("AnosVidaEsperados", GetType(Double))
        Tab.Columns.Add("AmortizacoesAnosAnteriores", GetType(Double))
        Tab.Columns.Add("TaxasAmortizacoesDoAno", GetType(Double))
        Tab.Columns.Add("ValoresAmortizacoesDoAno", GetType(Double))
        Tab.Columns.Add("AmortizacoesAcumulados", GetType(Double))
        Tab.Columns.Add("ValorPatrimonialLiquido", GetType(Double))

        Tab.AcceptChanges()

        'Percorre a lista de invntario
        For Each l In Inventario

            Dim vInvDo_Ano = l

            If (vInvDo_Ano.Data.Year <= Ano) Then
                Dim vPk_Inventario = vInvDo_Ano.Pk_Inventario
                Dim vFkClassificacaoInventario = vInvDo_Ano.Fk_ClassificacaoInventario
                Dim vFK_Actividade = vInvDo_Ano.Fk_Actividade

                'Vai percorrer a listagem de valores
                Dim ListaAmortizacao = GeraAmortizacao(vPk_Inventario)
                If ListaAmortizacao Is Nothing Then
                    Continue For
                End If

                ' The schedule has one entry per year; with no entry for Ano the item is not
                ' reported.
                Dim vAmortizacao = ListaAmortizacao.Find(Function(f) f.Data.Year = Ano)
                If vAmortizacao Is Nothing Then
                    Continue For
                End If

                Dim vlAmortizacaoPrevia As Double = 0

                'buscar a ultima amortização
                '============================================
                Dim Amortizacao As InvDAL.Dto.DTOAmortizacao = Nothing
                If (ListaAmortizacao.Count > 0) Then
                    Amortizacao = ListaAmortizacao.Item(ListaAmortizacao.Count - 1)
                End If

                If Not Amortizacao Is Nothing Then
                    If (Amortizacao.Data.Year < Ano) Then
                        Continue For
                    End If
                End If

                Dim vlAmortizacaoAtual As Double = vAmortizacao.ValorAmortizacao

                If (vAmortizacao.ValorAmortizacao = 0) Then
                    vlAmortizacaoAtual = (vAmortizacao.ValorBruto * vAmortizacao.Taxa) / 100
                End If


                'controi a lista de amortizaçao ate ao ano corrente
                '==================================================
                For Each ll In ListaAmortizacao
                    ' Prior depreciation as in the increases table: the stored amounts of entries
                    ' dated before Ano.
                    If (ll.Data.Year < Ano) Then
                        vlAmortizacaoPrevia = vlAmortizacaoPrevia + ll.ValorAmortizacao
                    End If
                Next

                'Abate
                '===============
                Dim Abate = InventarioAbate.Find(Function(x) x.Fk_Inventario = vPk_Inventario)
                If (Abate.DataHasValue) Then
                    If (Abate.Data.Year <= Ano) Then
                        Continue For
                    End If
                End If
                '===============

                'Classificação
                Dim ClasseInventario = ListaClassificacaoInventario.Find(Function(x) x.Pk_ClassificacaoInventario = vFkClassificacaoInventario)
                Dim CodClass As String = ClasseInventario.Classificacao.Substring(0, 3)
                Dim CodTipoBem As String = ClasseInventario.Classificacao.Substring(3, 2)
                Dim CodBem As String = ClasseInventario.Classificacao.Substring(5)

                'Actividade
                Dim vActividade = ""
                Dim Actiivdade = ListaActividades.Find(Function(x) x.Pk_Actividades = vFK_Actividade)
                If (Not Actiivdade Is Nothing) Then
                    vActividade = Actiivdade.Actividade
                End If

                Dim vAq = InventarioAquisicao.Find(Function(d) d.Fk_Inventario = vPk_Inventario)
                Dim vAquisicao = ListaAquisicoes.Find(Function(d) d.Pk_CodAquisicao = vAq.Fk_CodAquisicao)
                Dim vInventarioAlteracao = InventarioAlteracao.FindAll(Function(s) s.Fk_Inventario = vPk_Inventario)


                '===
                Dim vAlteracaoCodigo As I_CodAlteracao = Nothing
                Dim vUltimaAlteracao = DaUltimaLinhaAlteracaoDoInventario(vPk_Inventario)
                If (Not vUltimaAlteracao Is Nothing) Then
                    vAlteracaoCodigo = New I_CodAlteracao(vUltimaAlteracao.Fk_CodAlteracao)
                End If
                '=======

                '---Alteração com decimento
                '============================================
                Dim vSoma_Alteracao_Diminuicao As Double = 0

                For Each j In vInventarioAlteracao
                    ' Only code-3 alterations count here, the complement of the increases table.
                    ' Alterations of -200 (code 3) and 300 (code 1) give -200.
                    If (j.Fk_CodAlteracao = 3) Then
                        vSoma_Alteracao_Diminuicao += j.ValorAlteracao
                    End If
                Next

                '============================================

                If (vSoma_Alteracao_Diminuicao >= 0) Then
                    ' A zero or positive code-3 total leaves the item out, so only a net decrease
                    ' yields a row.
                    Continue For
                End If

                ' Adding the negative sum lowers the updated value: 1000 + (-200) = 800. With
                ' prior depreciation 300 and current 160, the accumulated value is 460 and the net
                ' value 340.
                Dim Pat_Actualizado_Diminuicao As Double = vAq.Valor + vSoma_Alteracao_Diminuicao
                Dim vValorPatrimonializado As Double = vlAmortizacaoAtual + vlAmortizacaoPrevia
                Dim vPatrmonio_Liquido = Pat_Actualizado_Diminuicao - vValorPatrimonializado


                Tab.Rows.Add(vActividade, CodClass, CodTipoBem, CodBem, vInvDo_Ano.NumInventario, ClasseInventario.Designacao, vInvDo_Ano.Data.Month & "-" & vInvDo_Ano.Data.Year, vAquisicao.Codigo,
                             vAq.Valor, vAlteracaoCodigo.Codigo, vSoma_Alteracao_Diminuicao, Pat_Actualizado_Diminuicao, ClasseInventario.VidaUtil,
                             vlAmortizacaoPrevia, vAmortizacao.Taxa, vlAmortizacaoAtual, vValorPatrimonializado, vPatrmonio_Liquido)

            End If

        Next

        Return Tab

    End Function
#End Region

#Region "F004"
    ''' <summary>
    ''' Summarises each item's movements in Ano: initial and final gross and net values, increases
    ''' by alteration type, decreases from the write-off receipt, code-3 alterations and
    ''' depreciation, and the change between initial and final. One row is produced per item that
    ''' has a schedule entry in Ano and was not written off up to Ano. Rows are not grouped by
    ''' classification.
    ''' </summary>
    Public Function ImprimirMapaF004(ByVal Ano As Integer) As DataTable
        Dim Inventario = New I_InventarioCollection().Load
        Dim InventarioAquisicao = New I_InventarioAquisicaoCollection().Load.GetList
        Dim InventarioAlteracao = New I_InventarioAlteracaoCollection().Load.GetList
        Dim InventarioAbate = New I_InventarioAbateCollection().Load.GetList
        Dim ClassificacaoInventario = Lists.Distinct(Of I_Inventario, Integer)(Inventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ListaClassificacaoInventario = DB.Select.From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ClassificacaoInventario).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList
        Dim ListaActividades = New I_ActividadeCollection().Load.GetList
        Dim ListaAquisicoes = New I_CodAquisicaoCollection().Load().GetList()
        Dim ListaAlteracoes = New I_CodAlteracaoCollection().Load.GetList
        Dim ListaCodAbate = New I_CodAbateCollection().Load().GetList()

        Dim Tab As New DataTable
        ' Nineteen columns filled by position in the Rows.Add call at the end of the loop, so
        ' column names and argument order must be kept in step.
        Tab.Columns.Add("CodigoClasse", GetType(String))
        Tab.Columns.Add("CodigoTipoBem", GetType(String))
        Tab.Columns.Add("CodigoBem", GetType(String))
        Tab.Columns.Add("DescricaoBem", GetType(String))
        Tab.Columns.Add("PatrimonioInicialBruto", GetType(Double))
        Tab.Columns.Add("PatrimonioInicialLiquido", GetType(Double))
        Tab.Columns.Add("Acrescimos_Aquisicoes", GetType(Double))
        Tab.Columns.Add("Acrescimos_Reavaliacoes", GetType(Double))
        Tab.Columns.Add("Acrescimos_ReparacoesBeneficacoes", GetType(Double))
        Tab.Columns.Add("Acrescimos_Total", GetType(Double))
        Tab.Columns.Add("Diminuicoes_Abates", GetType(Double))
        Tab.Columns.Add("Diminuicoes_Desvalorizacoes", GetType(Double))
        Tab.Columns.Add("Amortizacoes_DoExercicio", GetType(Double))
        Tab.Columns.Add("Amortizacoes_Acumuladas", GetType(Double))
        Tab.Columns.Add("Diminuicoes_Total", GetType(Double))
        Tab.Columns.Add("PatrimonioFinalBruto", GetType(Double))
        Tab.Columns.Add("PatrimonioFinalLiquido", GetType(Double))
        Tab.Columns.Add("ValorizacaoPatrimonialBruto", GetType(Double))
        Tab.Columns.Add("ValorizacaoPatrimonialLiquido", GetType(Double))

        Tab.AcceptChanges()

        'Percorre a lista de invntario
        For Each l In Inventario
            Dim vInvDo_Ano = l


            If (vInvDo_Ano.Data.Year <= Ano) Then
                Dim vPk_Inventario = vInvDo_Ano.Pk_Inventario
                Dim vFkClassificacaoInventario = vInvDo_Ano.Fk_ClassificacaoInventario
                Dim vFK_Actividade = vInvDo_Ano.Fk_Actividade

                'Vai percorrer a listagem de valores
                Dim ListaAmortizacao = GeraAmortizacao(vPk_Inventario)
                If ListaAmortizacao Is Nothing Then
                    Continue For
                End If

                '=====================================================
                Dim vAmortizacao = ListaAmortizacao.Find(Function(f) f.Data.Year = Ano)
                If vAmortizacao Is Nothing Then
                    Continue For
                End If

                '==================================================
                Dim vlAmortizacaoPrevia As Double = 0
                ' Current-year depreciation from the entry for Ano, falling back to ValorBruto ×
                ' Taxa / 100 when the stored amount is 0.
                Dim vlAmortizacaoAtual As Double = vAmortizacao.ValorAmortizacao
                If (vAmortizacao.ValorAmortizacao = 0) Then
                    vlAmortizacaoAtual = (vAmortizacao.ValorBruto * vAmortizacao.Taxa) / 100
                End If

                ' Prior depreciation sums the stored amounts of entries dated before Ano.
                For Each ll In ListaAmortizacao
                    If (ll.Data.Year < Ano) Then
                        vlAmortizacaoPrevia = vlAmortizacaoPrevia + ll.ValorAmortizacao
                    End If
                Next

                'Classificação
                '===================================================
                Dim ClasseInventario = ListaClassificacaoInventario.Find(Function(x) x.Pk_ClassificacaoInventario = vFkClassificacaoInventario)
                Dim CodClass As String = ClasseInventario.Classificacao.Substring(0, 3)
                Dim CodTipoBem As String = ClasseInventario.Classificacao.Substring(3, 2)
                Dim CodBem As String = ClasseInventario.Classificacao.Substring(5)

                'Actividade
                Dim vActividade = ""
                ' The activity is looked up but not written to this table.
                Dim Actividade = ListaActividades.Find(Function(x) x.Pk_Actividades = vFK_Actividade)
                If (Not Actividade Is Nothing) Then
                    vActividade = Actividade.Actividade
                End If

                'Acrescimo
                '====================================================
                Dim vInventarioAquisicao = InventarioAquisicao.Find(Function(y) y.Fk_Inventario = vPk_Inventario)
                Dim vAquisicao = ListaAquisicoes.Find(Function(d) d.Pk_CodAquisicao = vInventarioAquisicao.Fk_CodAquisicao)
                ' All alterations of the item regardless of year. They feed both the overall total
                ' and the per-code sums.
                Dim vInventarioAlteracao = InventarioAlteracao.FindAll(Function(s) s.Fk_Inventario = vPk_Inventario)

                'ABATES
                '===============================================================
                Dim vabate = InventarioAbate.Find(Function(a) a.Fk_Inventario = vPk_Inventario)
                ' A write-off in or before Ano excludes the item. A later write-off keeps it, and
                ' its receipt still enters the decreases.
                If (vabate.DataHasValue) Then
                    If (vabate.Data.Year <= Ano) Then
                        Continue For
                    End If
                End If

                '======
                Dim vAcrescimoAquisicoes As Double = 0
                Dim vacrescimoReavaliacao As Double = 0
                Dim vacrescimoReparacional As Double = 0
                Dim vsoma_alteracao As Double = 0
                '===============================================================
                For Each j In vInventarioAlteracao
                    ' Every alteration adds to the total whatever its code. Codes 5, 2 and 3 also
                    ' go into their own sums; other codes go only into the total. Alterations of
                    ' 100 (code 5), 50 (code 2), -30 (code 3) and 20 (code 1) give a total of 140,
                    ' with sums of 100, 50 and -30.
                    vsoma_alteracao += j.ValorAlteracao

                    Select Case j.Fk_CodAlteracao
                        Case 5 'Aquisiocoes
                            vAcrescimoAquisicoes += j.ValorAlteracao
                        Case 2 'Reavaliação
                            vacrescimoReavaliacao += j.ValorAlteracao
                        Case 3
                            vacrescimoReparacional += j.ValorAlteracao
                        Case Else
                    End Select

                Next


                Dim PatrimonioFinalBruto As Double
                Dim PatrimonioFinalLiquido As Double
                Dim TotalAcrescimos As Double
                Dim TotalDiminuicoes As Double


                ' Initial gross is the acquisition value plus all alterations, and initial net
                ' subtracts depreciation of earlier years. Valor 1000 with alterations totalling
                ' 140 gives 1140; with prior depreciation 400 the net is 740.
                Dim PatrimonioInicialBruto As Double = vsoma_alteracao + vInventarioAquisicao.Valor
                Dim PatrimonioInicialLiquido As Double = PatrimonioInicialBruto - vlAmortizacaoPrevia

                'RECEITA
                TotalAcrescimos = vAcrescimoAquisicoes + vacrescimoReavaliacao
                ' Increases add only the code-5 and code-2 sums. Decreases add current
                ' depreciation, the code-3 sum and the write-off receipt, so current 200, a code-3
                ' sum of -30 and receipt 0 give 170.
                TotalDiminuicoes = vlAmortizacaoAtual + vacrescimoReparacional + vabate.Receita

                ' Final gross subtracts only the receipt, and final net subtracts only prior
                ' depreciation. Both variations therefore equal minus the receipt: with receipt
                ' 50, 1140 becomes 1090, the net becomes 690, and both variations are -50.
                PatrimonioFinalBruto = PatrimonioInicialBruto - vabate.Receita
                PatrimonioFinalLiquido = PatrimonioFinalBruto - vlAmortizacaoPrevia


                Dim vvalorizacao_Bruto = PatrimonioFinalBruto - PatrimonioInicialBruto
                Dim vvalorizacao_Liquido = PatrimonioFinalLiquido - PatrimonioInicialLiquido

                ' By position, the acquisition value fills Acrescimos_Aquisicoes and the code-5
                ' sum fills Acrescimos_Reavaliacoes. The code-2 sum fills
                ' Acrescimos_ReparacoesBeneficacoes and the code-3 sum
                ' Diminuicoes_Desvalorizacoes. Current depreciation fills Amortizacoes_DoExercicio
                ' and prior depreciation Amortizacoes_Acumuladas.
                Tab.Rows.Add(CodClass, CodTipoBem, CodBem, ClasseInventario.Designacao, PatrimonioInicialBruto, PatrimonioInicialLiquido,
                             vInventarioAquisicao.Valor, vAcrescimoAquisicoes, vacrescimoReavaliacao, TotalAcrescimos,
                             vabate.Receita, vacrescimoReparacional, vlAmortizacaoAtual,
                             vlAmortizacaoPrevia, TotalDiminuicoes, PatrimonioFinalBruto, PatrimonioFinalLiquido,
                             vvalorizacao_Bruto, vvalorizacao_Liquido)
            End If

        Next

        Return Tab

    End Function
#End Region

#Region "Backup"
    ''' <summary>
    ''' Alterations of one item within one year, newest first. Every selected column is also
    ''' grouped, including Data, so MAX(Data) is just each row's own date and every alteration comes
    ''' back as its own row. ImprimirMapaF002_Alteracao reads Rows(0) and relies on the column
    ''' ordinals of this SELECT. Both parameters are Integers concatenated into the SQL.
    ''' </summary>
    Private Function DaUtilmaAlteracaoDoAno(ByVal Pk_inventario As Integer, Ano As Integer) As DataTable
        Dim Sql As String = "SELECT Pk_InventarioAlteracao, Fk_Inventario, Fk_CodAlteracao, MAX(Data) as Data, ValorAlteracao, VidaUtil, TaxaAmortisacao, CreatedOn, ModifiedOn, CreatedBy, ModifiedBy "
        Sql = Sql + "FROM I_InventarioAlteracao "
        Sql = Sql + "WHERE(Year(Data) = " & Ano & ") AND FK_Inventario = " & Pk_inventario & " "
        Sql = Sql + "GROUP BY  Pk_InventarioAlteracao, Fk_Inventario, Fk_CodAlteracao, Data, ValorAlteracao, VidaUtil, TaxaAmortisacao, CreatedOn, ModifiedOn, CreatedBy, ModifiedBy "
        Sql = Sql + "ORDER BY Data Desc"

        ' Runs through UtilService.GetDataSet on the "Inventario" provider's connection string and
        ' returns the first table of the result.
        Return UtilService.GetDataSet(DataService.GetInstance("Inventario").DefaultConnectionString(), Sql).Tables(0)
    End Function

    ''' <summary>
    ''' Builds the item's yearly depreciation schedule from its depreciation header (gross value,
    ''' rate and start date), its alterations grouped by year, and its write-off. It adds one entry
    ''' per year, dated the last day of that year, from the start year up to the year before the
    ''' current calendar year. It stops early when the remaining value reaches 0, when accumulated
    ''' depreciation exceeds the base, or at the write-off year.
    ''' </summary>
    Private Function GeraAmortizacao(ByVal Pk_Inventario As Integer) As List(Of InvDAL.Dto.DTOAmortizacao)

        Dim AmortizacaoService As New AmortizacaoService
        Dim AmortizacaoDoInv As I_AmortizacaoInventario = AmortizacaoService.CarregaAmortizacaoDoInventario(Pk_Inventario)

        'Carrega o valor abate
        '===================================
        Dim AmortizacaoService1 As New AmortizacaoService
        Dim ValorAbate As I_InventarioAbate = AmortizacaoService1.CarregaAbateDoInventario(Pk_Inventario)
        '===================================

        Dim Aquisicao As New I_CodAquisicao(AmortizacaoDoInv.Fk_CodAquisicao)

        ' No gross value means no schedule. ImprimirMapaF003 and ImprimirMapaF004 skip the item
        ' when they get Nothing, while the F002 methods just apply no schedule test.
        If (AmortizacaoDoInv.ValorBruto = 0) Then
            Return Nothing
        End If

        'GERA UMA LISTA DE AMORTIZAÇÕES PARA O INVENTARIO
        Dim ListaAmortizacao As New List(Of InvDAL.Dto.DTOAmortizacao)

        'GERA UMA LISTA DICIONARIO
        Dim ListaAlteracao_Grid As New Dictionary(Of Integer, List(Of I_InventarioAlteracao))

        'DESCREVE UMA LISTA DE ALTERAÇÕES
        Dim InventarioService As New InventarioService
        Dim BD_Alteracao = InventarioService.CarregaInventarioAlteracao(Pk_Inventario)

        'PERCORRER O INVENTARIO ALTERAÇÂO
        'ADICONA-LE NO DICIONARIO
        For Each alt In BD_Alteracao

            ' Alterations are grouped by the year of their date, keeping load order within a year.
            ' The year loop takes the rate from the last alteration of each year in that order.
            If (ListaAlteracao_Grid.ContainsKey(alt.Data.Year)) Then
                ListaAlteracao_Grid(alt.Data.Year).Add(alt)
            Else
                Dim ListaAltDoAno As New List(Of I_InventarioAlteracao)
                ListaAltDoAno.Add(alt)
                ListaAlteracao_Grid.Add(alt.Data.Year, ListaAltDoAno)
            End If


        Next

        'Inicia o processo no ano da Aquisicao
        '=============================
        Dim inicio As Integer = 0

        ' Counts the years from the start year up to the previous calendar year: the current year
        ' minus the start year, or 0 when the start is in the current year or later. The result
        ' therefore depends on the system clock.
        Dim AnoValor As Integer = AmortizacaoDoInv.Data.Year
        'Verifica quantos anos
        For k As Integer = AnoValor To Now.Date.Year - 1
            inicio += 1
        Next

        ' Sets the first-year amount and the running state. _vAmortizacao is the depreciation
        ' accumulated against valorSaldo, valorSaldo the base the rate is applied to, Persant the
        ' current rate, and AlteracaoSaldo the remaining value after the previous year. A gross
        ' value of 1000 at rate 20 gives 200.
        Dim valor As Double = Math.Round(((AmortizacaoDoInv.Taxa * AmortizacaoDoInv.ValorBruto) / 100), 2)
        Dim _vAmortizacao As Double = valor
        Dim valorSaldo = AmortizacaoDoInv.ValorBruto
        Dim Persant As Double = AmortizacaoDoInv.Taxa
        Dim AlteracaoSaldo As Double = 0

        'Cria tabela de amortização para o cabaz
        For II As Integer = 0 To inicio - 1
            ' Base minus the depreciation accumulated so far, rounded to cents. A negative value
            ' ends the schedule without adding an entry, which happens in the first year when the
            ' rate is above 100.
            Dim Excedente As Double = Math.Round(valorSaldo - _vAmortizacao, 2)

            'Excedente=0 para o degrau
            If (Excedente < 0) Then Exit For

            'se o ano corresponde a do abate
            If ValorAbate.Data.Year = (AmortizacaoDoInv.Data.Year + II) Then
                ' When the write-off falls in this year, a single "Abate" entry dated at the
                ' write-off, with zero amounts, closes the schedule.
                Dim Abate1 As New I_CodAbate(ValorAbate.Fk_CodAbate)
                ListaAmortizacao.Add(New InvDAL.Dto.DTOAmortizacao(ValorAbate.Data, "Abate", Abate1.Codigo, 0, 0, 0, 0, 0))
                Exit For
            End If

            ' The first year starts from the gross value. Later years use the previous entry's
            ' remaining value as the base when that year has alterations.
            If (II = 0) Then

                Dim Calculo As Double = Excedente
                Dim Calculo1 As Double = valor
                Dim Calculo2 As Double = AmortizacaoDoInv.ValorBruto

                ' Alterations in the start year are all added to the gross value, the rate becomes
                ' that of the last one, and depreciation restarts on the new base. For example,
                ' gross 1000 plus 200 at rate 25 gives 300, leaving 900.
                If (ListaAlteracao_Grid.ContainsKey(AmortizacaoDoInv.Data.Year + II)) Then


                    Dim Alteracao_ = ListaAlteracao_Grid(AmortizacaoDoInv.Data.Year + II)
                    _vAmortizacao = 0

                    For Each kalt In Alteracao_
                        Calculo2 = Calculo2 + kalt.ValorAlteracao
                        Persant = kalt.TaxaAmortisacao
                    Next
                    valorSaldo = Calculo2
                    Calculo1 = Math.Round(((Persant * valorSaldo) / 100), 2)
                    _vAmortizacao += Calculo1

                    Calculo = valorSaldo - _vAmortizacao

                    ' When the remaining value is smaller than the year's amount, the remainder is
                    ' added to this year's amount and the remaining value becomes 0, which closes
                    ' the schedule.
                    If Calculo < Calculo1 Then
                        Calculo1 = Calculo1 + Calculo
                        Calculo = 0
                    End If

                End If
                ' The first entry is dated the last day of the start year and carries the rate,
                ' the year's amount and the remaining value. Without alterations, 1000 at rate 20
                ' gives 200 and 800.
                ListaAmortizacao.Add(New InvDAL.Dto.DTOAmortizacao(New Date(AmortizacaoDoInv.Data.Year, 12, 31), "", "", 0, 0, Persant, Calculo1, Calculo))
                'valor saldo
                AlteracaoSaldo = Calculo
                If (Calculo = 0) Then Exit For

            Else
                'SE TIVER ALTERAÇÂO NO ANO
                '============================
                Dim Calculo As Double = Excedente
                Dim Calculo1 As Double = valor
                Dim Calculo2 As Double = 0


                ' Alterations in a later year re-base depreciation on the previous remaining value
                ' plus that year's alterations. A remaining 600 plus 100 at rate 10 gives 70,
                ' leaving 630, and later years keep 700 as the base.
                If (ListaAlteracao_Grid.ContainsKey(AmortizacaoDoInv.Data.Year + II)) Then

                    Dim Alteracao_ = ListaAlteracao_Grid(AmortizacaoDoInv.Data.Year + II)

                    _vAmortizacao = 0

                    For Each kalt In Alteracao_
                        Calculo2 = Calculo2 + kalt.ValorAlteracao
                        Persant = kalt.TaxaAmortisacao
                    Next
                    'BUSCA O ULTIMO VALOR
                    valorSaldo = AlteracaoSaldo + Calculo2
                    Calculo1 = Math.Round(((Persant * valorSaldo) / 100), 2)
                    _vAmortizacao += Calculo1

                    Calculo = valorSaldo - _vAmortizacao
                    If Calculo < Calculo1 Then
                        Calculo1 = Calculo1 + Calculo
                        Calculo = 0
                    End If
                Else
                    ' Without alterations, the same amount on the unchanged base is added each
                    ' year. Gross 1000 at rate 20 gives 200 per year, with remaining values 800,
                    ' 600, 400, 200 and then 0 in the fifth year. At rate 30, the third year takes
                    ' 300 plus the leftover 100, that is 400.
                    Calculo1 = Math.Round(((Persant * valorSaldo) / 100), 2)
                    _vAmortizacao += Calculo1
                    Calculo = valorSaldo - _vAmortizacao
                    If Calculo < Calculo1 Then
                        Calculo1 = Calculo1 + Calculo
                        Calculo = 0
                    End If
                End If

                ' Entry for the start year plus II, dated the last day of that year.
                ' AlteracaoSaldo keeps its remaining value as the base for the next year's
                ' alterations.
                ListaAmortizacao.Add(New InvDAL.Dto.DTOAmortizacao(New Date(AmortizacaoDoInv.Data.Year + II, 12, 31), "", "", 0, 0, Persant, Calculo1, Calculo))
                'valor saldo
                AlteracaoSaldo = Calculo

                If (Calculo = 0) Then Exit For
            End If
        Next

        ' The list is empty when the loop never runs, that is, for items starting in the current
        ' calendar year or later, or when the first year's amount already exceeds the base.
        Return ListaAmortizacao
    End Function

    ''' <summary>
    ''' Returns the item's latest alteration as an I_InventarioAlteracao, or Nothing when it has
    ''' none; callers test for Nothing before use. Every column is grouped alongside MAX(Data), so
    ''' rows stay one per alteration. Ordering by Data and then Pk, both descending, makes
    ''' ExecuteSingle return the newest row, with the higher key winning on equal dates.
    ''' </summary>
    Private Function DaUltimaLinhaAlteracaoDoInventario(ByVal Pk_Inventario As Integer) As I_InventarioAlteracao
        Return DB.Select(New SubSonic.Aggregate(I_InventarioAlteracao.Pk_InventarioAlteracaoColumn, "Pk_InventarioAlteracao", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.Fk_InventarioColumn, "Fk_Inventario", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.Fk_CodAlteracaoColumn, "Fk_CodAlteracao", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.DataColumn, "Data", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.ValorAlteracaoColumn, "ValorAlteracao", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.VidaUtilColumn, "VidaUtil", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.TaxaAmortisacaoColumn, "TaxaAmortisacao", SubSonic.AggregateFunction.GroupBy),
                         New SubSonic.Aggregate(I_InventarioAlteracao.DataColumn, SubSonic.AggregateFunction.Max)
                         ).From(I_InventarioAlteracao.Schema).Where(I_InventarioAlteracao.Columns.Fk_Inventario).IsEqualTo(Pk_Inventario).OrderDesc(I_InventarioAlteracao.Columns.Data, I_InventarioAlteracao.Columns.Pk_InventarioAlteracao).ExecuteSingle(Of I_InventarioAlteracao)()
    End Function

#End Region

    ''' <summary>
    ''' Years that appear in item dates, as Pk (the year number) and Value (the same year as text),
    ''' for a selection list. Each column is read through the Try extension with 0 and "" as
    ''' fallbacks.
    ''' </summary>
    Public Function DaListaAnosLectivos() As DataTable
        Dim tabOrigem = New DataTable
        tabOrigem.Columns.Add("Pk", GetType(Integer))
        tabOrigem.Columns.Add("Value", GetType(String))
        tabOrigem.AcceptChanges()


        ' DISTINCT in the select string returns each year once.
        Dim Tab = (DB.Select("distinct year(Data) as anos").From(I_Inventario.Schema).ExecuteDataSet()).Tables(0)
        For Each linha As DataRow In Tab.Rows
            tabOrigem.Rows.Add(linha.Try("anos", 0), linha.Try(Of String)("anos", ""))
        Next

        ' The rows are ordered by Pk through the Sort extension and copied into a new table for
        ' the caller.
        Dim orderTab = tabOrigem.Sort("Pk")
        Return orderTab.ToTable()
    End Function

End Class

End Namespace
