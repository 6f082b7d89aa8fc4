' Seeds I_ClassificacaoInventario from an embedded tab-separated resource. The resource is read
' whole and split into lines, and each line's dotted code is broken into class, type and item
' parts, padded to fixed widths and joined into one key. The Classificacao values already in the
' table are loaded first into a dictionary, and any line whose key is found there is skipped, so
' only new classifications are inserted. A missing resource ends the routine without error.
Imports InovarMais.Core.Extensions

Friend Class AssetClassificationImportUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.012"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 3, 29, 17, 50, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim linhas As String()
        Dim linha As String
        Dim conteudo As String = ""
        Dim strSQL As String
        Dim tblTemp As DataTable
        Dim dicEntradas As Dictionary(Of String, String)
        Dim strClassificacao As String
        Dim strClasse As String
        Dim strTipo As String
        Dim strBem As String
        Dim strDesignacao As String
        Dim strTaxa As String
        Dim campos As String()
        Dim codigos As String()
        Dim strClassificadorCompleto As String
        Dim intVidaUtil As Integer


        'Abre o ficheiro com a listagem das classificações
        Dim assemblyCurrent As System.Reflection.Assembly = System.Reflection.Assembly.GetCallingAssembly()

        ' GetManifestResourceStream returns Nothing when the assembly has no resource of this
        ' name; in that case nothing is read or inserted.
        Using strem As IO.Stream = assemblyCurrent.GetManifestResourceStream("InvDAL.Class_bens_imoveis.tsv")
            If strem Is Nothing Then
                Exit Sub
            End If


            Using reader As New IO.StreamReader(strem)
                conteudo = reader.ReadToEnd()
            End Using
        End Using

        linhas = Split(conteudo, vbNewLine)

        If linhas.Length = 0 Then
            Exit Sub
        End If

        ' The dictionary serves as a set of existing Classificacao values, with key and value
        ' being the same string; repeated values from the query are added only once.
        dicEntradas = New Dictionary(Of String, String)
        strSQL = "SELECT Classificacao FROM I_ClassificacaoInventario"
        tblTemp = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.Inovar, strSQL)

        'Preenche com as classificações atuais
        For Each l As DataRow In tblTemp.Rows
            Dim strChave As String

            strChave = InovarMais.Core.Extensions.Data.DataRows.Try(l, "Classificacao", "")
            If dicEntradas.ContainsKey(strChave) = False Then
                dicEntradas.Add(strChave, strChave)
            End If
        Next

        For Each linha In linhas
            If String.IsNullOrWhiteSpace(linha) Then
                Continue For
            End If
            campos = linha.Split(vbTab)
            strClassificacao = If(campos.Length >= 1, campos(0), "")
            ' Example: the line "7.1.2<tab>Name<tab>12,5" gives the codes "7", "1" and "2", padded
            ' with spaces to "  7", " 1" and " 2", which form the key "  7 1 2", with the rate
            ' "12.5". Codes already at widths 3, 2 and 2, such as "106", "03" and "14", pass
            ' through unchanged.
            codigos = strClassificacao.Split(".")
            strClasse = If(codigos.Length >= 1, codigos(0).PadLeft(3).EscapeToSql, "")
            strTipo = If(codigos.Length >= 2, codigos(1).PadLeft(2).EscapeToSql, "")
            strBem = If(codigos.Length >= 3, codigos(2).PadLeft(2).EscapeToSql, "")
            strDesignacao = If(campos.Length >= 2, campos(1).EscapeToSql, "")
            ' If there is no third column, the rate defaults to "0". A comma decimal separator
            ' becomes a point so the value can stand as a numeric literal in the SQL, and
            ' IsNumeric below forces anything else back to "0".
            strTaxa = If(campos.Length >= 3, campos(2).Replace(",", ".").Trim, "0")
            strClassificadorCompleto = (strClasse & strTipo & strBem).EscapeToSql()
            ' Every inserted row gets a useful life of 20, whatever its rate.
            intVidaUtil = 20
            If IsNumeric(strTaxa) = False Then
                strTaxa = "0"
            End If


            ' The comparison works because the key is built the same way as the Classificacao
            ' value inserted below, padding included.
            If dicEntradas.ContainsKey(strClassificadorCompleto) Then
                Continue For
            End If

            strSQL = "INSERT INTO I_ClassificacaoInventario (Classe,Tipo,Bem,Designacao,TaxaAmortizacao,VidaUtil,Classificacao,CreatedOn,ModifiedOn,CreatedBy,ModifiedBy) "
            ' strTaxa goes in unquoted, as a numeric literal. The other values are quoted.
            strSQL &= "VALUES ('" & strClasse & "','" & strTipo & "','" & strBem & "','" & strDesignacao & "'," & strTaxa & "," & intVidaUtil & ",'" & strClassificadorCompleto & "',GETDATE(),GETDATE(),'Atualização Inovar','Atualização Inovar')"


            InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)

        Next

    End Sub


End Class
