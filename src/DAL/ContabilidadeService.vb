' Supplies accounting data: two methods return fixed lists of nine numbered classification labels.
' GetContas builds a SQL query over one school's chart of accounts for an economic year and runs
' it against the support database through SQL.Q. It then maps each row into a DTOContas. The year
' chooses both the source table and which optional columns are read, so years up to 2016, 2017,
' and 2018 onward give progressively fuller DTOs. The methods share no state and need no call
' order.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarMais.Core
Imports InovarMais.Core.Extensions.Data

Namespace DAL
Public Class ContabilidadeService

    ''' <summary>
    ''' A new list is built on each call, so callers may change it without affecting later calls.
    ''' </summary>
    Public Function ListaClassificacaoEconomicas() As List(Of String)
        Dim lstClassEconomicas As New List(Of String)

        lstClassEconomicas.Add("Classificacao Economica 1")
        lstClassEconomicas.Add("Classificacao Economica 2")
        lstClassEconomicas.Add("Classificacao Economica 3")
        lstClassEconomicas.Add("Classificacao Economica 4")
        lstClassEconomicas.Add("Classificacao Economica 5")
        lstClassEconomicas.Add("Classificacao Economica 6")
        lstClassEconomicas.Add("Classificacao Economica 7")
        lstClassEconomicas.Add("Classificacao Economica 8")
        lstClassEconomicas.Add("Classificacao Economica 9")

        Return lstClassEconomicas
    End Function


    ''' <summary>
    ''' Like ListaClassificacaoEconomicas, this returns nine fixed labels in ascending order.
    ''' </summary>
    Public Function ListaClassificacaoPatrimonial() As List(Of String)
        Dim lstClassPatrimoniais As New List(Of String)

        lstClassPatrimoniais.Add("Classificacao Patrimonial 1")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 2")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 3")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 4")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 5")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 6")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 7")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 8")
        lstClassPatrimoniais.Add("Classificacao Patrimonial 9")

        Return lstClassPatrimoniais
    End Function

    ''' <summary>
    ''' Retorna uma lista com todas as Contas
    ''' </summary>
    Public Function GetContas(ByVal IDEscola As Integer, ByVal SoAtivas As Boolean, ByVal AnoEconomico As Integer) As List(Of DTOContas)
        Dim lst = New List(Of DTOContas)
        Dim dt As DataTable

        Dim strSql = "SELECT * "

        ' Years up to 2016 read the legacy table, and 2017 onward read the table named by
        ' Tables.D_ContasPOC; the two cases cover every integer, so a FROM clause is always
        ' appended.
        Select Case AnoEconomico
            Case <= 2016
                strSql = strSql + "FROM D_ContasPOC_Antiga_V4 "
            Case >= 2017
                strSql = strSql + "FROM " + Tables.D_ContasPOC + " "
        End Select

        ' Only the current table is filtered by civil year; the legacy query returns the school's
        ' non-deleted accounts whatever the year, so 2015 and 2016 give the same rows.
        If AnoEconomico <= 2016 Then
            strSql = strSql + "WHERE (" + D_ContasPOC.Columns.FK_Escola + " = " & IDEscola & ") AND (" + D_ContasPOC.Columns.Deleted + " = 0) "
        Else
            strSql = strSql + "WHERE (" + D_ContasPOC.Columns.FK_Escola + " = " & IDEscola & ") AND (" + D_ContasPOC.Columns.Deleted + " = 0) AND (" + D_ContasPOC.AnoCivilColumn.QualifiedName + " = " & AnoEconomico & ") "
        End If

        strSql = strSql + "ORDER BY " & D_ContasPOC.Columns.CodigoConta & ""

        ' Deleted rows are excluded in SQL, and each field is read through dr.Try with a default,
        ' so a missing column falls back to 0, "" or False.
        dt = SQL.Q(SQL.BDs.BD_Inovar_Apoio, strSql)
        For Each dr As DataRow In dt.Rows
            '  (PK_ContaPOC, FK_Escola, Deleted, CodigoConta, Descricao, Ativa, Classificacao, TipoInventario, TipoContasReceitaDespesa, VidaUtilInventario)
            Dim idConta = dr.Try("PK_ContaPOC", 0)
            Dim codConta = dr.Try("CodigoConta", "")
            Dim descricao = dr.Try("Descricao", "")
            Dim ativa = dr.Try("Ativa", False)
            Dim deleted = dr.Try("Deleted", False)
            Dim vidaUtilInventario As Double = 0.0
            Dim tipoContaReceitaDespesa = ""
            Dim QDR1 = ""
            Dim QDR2 = ""
            Dim SlNgt = False

            If AnoEconomico >= 2017 Then
                vidaUtilInventario = dr.Try(D_ContasPOC.Columns.VidaUtilInventario, 0.0)
            End If

            ' For 2017 only the useful life is read; the revenue/expense type, BLC_DR1, BLC_DR2
            ' and SinalNegativo keep their defaults "" and False.
            If AnoEconomico >= 2018 Then
                tipoContaReceitaDespesa = dr.Try("TipoContaReceitaDespesa", "")
                QDR1 = dr.Try("BLC_DR1", "")
                QDR2 = dr.Try("BLC_DR2", "")
                SlNgt = dr.Try("SinalNegativo", False)
            End If

            Dim SN = ""
            Dim TipoInventario = ""

            lst.Add(New DTOContas(idConta, codConta, descricao, ativa, deleted, dr.Try("Classificacao", ""), dr.Try("ClassificacaoAA", ""), SN, TipoInventario, vidaUtilInventario, tipoContaReceitaDespesa, QDR1, QDR2, SlNgt))
        Next

        ' The active filter is applied in memory after the query, so with SoAtivas False inactive
        ' accounts are also returned, still ordered by account code.
        If (SoAtivas) Then
            Return lst.FindAll(Function(x) x._ContaAtiva = True)
        End If

        Return lst

    End Function


End Class
End Namespace
