''' <summary>
''' Prepares I_Configuracao columns, two log tables and the I_Ano year list, and corrects fixed
''' classification rows. ChildRun first adds columns and tables, then locks every year except the
''' clock year. CorrigeClassificacoes and VerificaAnos follow. VerificaAnos repeats the locking
''' after inserting missing years, so a year inserted there also ends up unlocked.
''' </summary>
Friend Class YearAndTableSetup2015005
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return 8
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.005"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 6, 17, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Overrides Sub ChildRun(pkEscola As Integer)
        ' Each call passes column name, table, SQL type and an empty-string literal as the fourth
        ' argument.
        CriaCampo("CO1", "I_Configuracao", "VARCHAR(2)", "''")
        CriaCampo("CO2", "I_Configuracao", "VARCHAR(1)", "''")
        CriaCampo("CO3", "I_Configuracao", "VARCHAR(2)", "''")
        CriaCampo("CO4", "I_Configuracao", "VARCHAR(2)", "''")
        CriaCampo("CO5", "I_Configuracao", "VARCHAR(2)", "''")

        Dim columns = New Dictionary(Of String, String)
        columns.Add("AnoCivil", "INT")
        columns.Add("FK_Entidade", "INT")
        columns.Add("FK_Edificio", "INT")
        columns.Add("FK_Piso", "INT")
        columns.Add("FK_Sala", "INT")
        columns.Add("Local", "VARCHAR(2000)")
        columns.Add("Verificacoes", "TEXT")
        columns.Add("Trancado", "BIT")
        CIBEHelper.CriaTabela("I_ConferenciasLog", columns, "")
        ' A fresh dictionary is needed because the earlier one still holds the first table's
        ' columns.
        columns = New Dictionary(Of String, String)
        columns.Add("AnoCivil", "INT")
        columns.Add("FK_Entidade", "INT")
        columns.Add("FK_Edificio", "INT")
        columns.Add("FK_Piso", "INT")
        columns.Add("FK_Sala", "INT")
        columns.Add("FK_ConferenciaLog", "INT")
        columns.Add("NumInventario", "INT")
        columns.Add("ErrosObs", "TEXT")
        columns.Add("NomeBem", "VARCHAR(500)")
        columns.Add("FK_Inventario", "INT")
        CIBEHelper.CriaTabela("I_ErrosConferenciasLog", columns, "")

        Dim sql As String = "UPDATE " & DAL.Tables.I_Ano & " SET " & DAL.I_Ano.Columns.Bloqueado & "=1"
        InovarMais.Core.SQL.X(8, sql)
        ' This step uses the raw clock year, while VerificaAnos later raises it to at least 2015.
        sql = "UPDATE " & DAL.Tables.I_Ano & " SET " & DAL.I_Ano.Columns.Bloqueado & "=0 WHERE " & DAL.I_Ano.Columns.Ano & "=" & DateTime.Now.Year
        InovarMais.Core.SQL.X(8, sql)
        CorrigeClassificacoes()
        VerificaAnos()
    End Sub

    Sub VerificaAnos()
        Dim sql = "SELECT * FROM I_Ano"
        Dim dtAnos = InovarMais.Core.SQL.Q(8, sql)
        ' The dictionary is used as a set of years already present, and ContainsKey skips
        ' duplicate Ano values.
        Dim dict As New Dictionary(Of Integer, Integer)
        For Each dr As DataRow In dtAnos.Rows
            ' Rows where Ano cannot be read fall back to 0, which lies outside the 2000 range
            ' checked below.
            Dim ano = InovarMais.Core.Extensions.Data.DataRows.Try(dr, "Ano", 0)
            If Not dict.ContainsKey(ano) Then
                dict.Add(ano, ano)
            End If
        Next
        Dim anoAtual = DateTime.Now.Year
        If anoAtual < 2015 Then anoAtual = 2015
        ' Each missing year is inserted locked. For example, if the table holds only 2010 to 2015
        ' and the clock says 2015, rows for 2000 to 2009 are added.
        For i As Integer = 2000 To anoAtual
            If Not dict.ContainsKey(i) Then
                InovarMais.Core.SQL.X(8, "INSERT INTO I_Ano (Ano,Bloqueado,CreatedBy,CreatedOn,ModifiedOn,ModifiedBy)" &
                                          " VALUES(" & i & ",1,'Atualização Automática',GETDATE(),GETDATE(),'Atualização Automática')")

            End If

        Next
        InovarMais.Core.SQL.X(8, "UPDATE I_Ano SET Bloqueado=1")
        ' After all years are locked, only anoAtual is unlocked. If the clock reads 2014, year
        ' 2015 is the unlocked one.
        InovarMais.Core.SQL.X(8, "UPDATE I_Ano SET Bloqueado=0 WHERE Ano=" & anoAtual)

        sql = "SELECT Pk_Ano FROM I_Ano WHERE Ano=" & anoAtual
        dtAnos = InovarMais.Core.SQL.Q(8, sql)
        ' If no row matches, I_Configuracao is left unchanged. Otherwise the first match's key is
        ' stored in the configuration row whose key is 1.
        If dtAnos.Rows.Count > 0 Then
            Dim fkAno = InovarMais.Core.Extensions.Data.DataRows.Try(dtAnos.Rows(0), "Pk_Ano", 0)
            InovarMais.Core.SQL.X(8, "UPDATE I_Configuracao SET Fk_Ano=" & fkAno & " WHERE Pk_Configuaracao=1")
        End If
    End Sub

    ''' <summary>
    ''' Uses hard-coded primary-key ranges within classe '105'. The classe test keeps rows of other
    ''' classes with the same keys untouched.
    ''' </summary>
    Sub CorrigeClassificacoes()
        Dim sql = "UPDATE I_ClassificacaoInventario SET Bem='',Classificacao='10502' WHERE Pk_ClassificacaoInventario=380 AND classe='105' AND tipo='02'"
        InovarMais.Core.SQL.X(8, sql)
        ' Classificacao is rebuilt inline with the new Tipo, because the SET expressions read
        ' Tipo's value from before the update.
        sql = "UPDATE I_ClassificacaoInventario SET Tipo='03',Classificacao=Classe+'03'+Bem WHERE Pk_ClassificacaoInventario>=388 AND Pk_ClassificacaoInventario<=408 AND classe='105'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Tipo='04',Classificacao=Classe+'04'+Bem WHERE Pk_ClassificacaoInventario>=409 AND Pk_ClassificacaoInventario<=424 AND classe='105'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Tipo='05',Classificacao=Classe+'05'+Bem WHERE Pk_ClassificacaoInventario>=425 AND Pk_ClassificacaoInventario<=434 AND classe='105'"
        InovarMais.Core.SQL.X(8, sql)
    End Sub
End Class
