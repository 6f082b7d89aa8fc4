' Gathers stateless helpers for the data layer: Portuguese month and date handling, name
' shortening, NIF check-digit validation, building SQL fragments, raw ADO.NET execution and
' SubSonic lookups. The instance methods use no fields, so a UtilService instance is only a way to
' reach them. CDateSQL, BuildIN and SQLEscapeString produce text that goes into SQL strings.
Imports SubSonic
Imports System.Web.Security
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography

Imports System.Collections.Generic
Imports System.Linq


Namespace DAL
Public Class UtilService

    ''' <summary>
    ''' Requires nine digits. Digit k (k = 1..8) is weighted k+1, and the ninth digit must equal the
    ''' sum mod 11, with remainder 10 requiring 0. Example: 123456789 gives 2+6+12+20+30+42+56+72 =
    ''' 240, and 240 mod 11 = 9 matches the last digit, so True. Because NIF is an Integer, leading
    ''' zeros are lost and such numbers are rejected.
    ''' </summary>
    Public Shared Function ValidaNIF(ByVal NIF As Integer) As Boolean
        If Len(CStr(NIF)) <> 9 Then
            Return (False)
        Else
            Dim digVer As Integer = Right(NIF, 1)
            Dim tempStr As String = NIF
            Dim soma As Integer = 0
            For i As Integer = 2 To 9
                soma = soma + (i * CInt(Mid(tempStr, i - 1, 1)))
            Next
            Dim divInt As Integer = soma Mod 11
            If divInt = 10 Then
                Return (digVer = 0)
            Else
                Return (digVer = divInt)
            End If
        End If
    End Function

    ''' <summary>
    ''' Counts whole years, subtracting one when OutraData's month and day come before DN's.
    ''' Example: DN on day 15 of a month and OutraData on day 10 of the same month twenty years
    ''' later gives 20, then 19. A DN in a later year gives -1, and so does a DN later within the
    ''' same year.
    ''' </summary>
    Public Function CalculaIdade(ByVal DN As Date, ByVal OutraData As Date) As Integer
        Dim Res As Integer = 0
        Dim Ano As Integer
        Dim Mes As Integer
        Dim Dia As Integer
        Ano = Year(DN)
        If Ano <= Year(OutraData) Then
            Res = Year(OutraData) - Year(DN)
            Mes = Month(DN)
            If Mes > Month(OutraData) Then
                Res -= 1
            ElseIf Mes = Month(OutraData) Then
                Dia = Day(DN)
                If Dia > Day(OutraData) Then
                    Res -= 1
                ElseIf Dia <= Day(OutraData) Then
                End If
            ElseIf Mes < Month(OutraData) Then
            End If
        ElseIf Ano > Year(OutraData) Then
            Res = -1
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Takes the first ;-separated part containing "Database" in any case and returns it from its
    ''' 11th character on. Returns "" when no part matches. Example: " Database=Escola", with the
    ''' space left after "; ", yields "Escola".
    ''' </summary>
    Public Function DaNomeBaseDados(ByVal NomeProvider As String) As String
        Dim ConString As String = DataService.Providers(NomeProvider).DefaultConnectionString
        Dim strArray As String() = Split(ConString, ";")
        For Each str As String In strArray
            Dim F As Integer = InStr(str, "Database", CompareMethod.Text)
            If Not F = 0 Then
                Return Mid(str, 11, Len(str))
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' CondicaoWhere is applied as raw text and skipped when empty. Rows are ordered ascending by
    ''' ValorOrdenar, and Nothing is returned when no table comes back.
    ''' </summary>
    Public Function PreencheDSComboBoxes(ByVal NomeProvider As String, ByVal Tabela As String, ByVal ValorID As String, ByVal ValorTexto As String, ByVal CondicaoWhere As String, ByVal ValorOrdenar As String) As DataSet
        Dim qry As New Query(Tabela, NomeProvider)
        qry.SelectList = ValorID & "," & ValorTexto
        If Not CondicaoWhere = "" Then
            qry.WHERE(CondicaoWhere)
        End If
        qry.OrderBy = OrderBy.Asc(ValorOrdenar)
        Dim DS As DataSet = qry.ExecuteDataSet
        If DS.Tables.Count > 0 Then
            Return DS
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Lists the months from September through August, while PK_Mes keeps the calendar month
    ''' number. AcceptChanges leaves every row Unchanged.
    ''' </summary>
    Public Function DaTabelaMesesLectivos() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("PK_Mes", GetType(Integer))
        dt.Columns.Add("Mes", GetType(String))
        dt.Columns.Add("MesReduzido", GetType(String))
        dt.AcceptChanges()
        dt.Rows.Add(9, "Setembro", "Set")
        dt.Rows.Add(10, "Outubro", "Out")
        dt.Rows.Add(11, "Novembro", "Nov")
        dt.Rows.Add(12, "Dezembro", "Dez")
        dt.Rows.Add(1, "Janeiro", "Jan")
        dt.Rows.Add(2, "Fevereiro", "Fev")
        dt.Rows.Add(3, "Março", "Mar")
        dt.Rows.Add(4, "Abril", "Abr")
        dt.Rows.Add(5, "Maio", "Mai")
        dt.Rows.Add(6, "Junho", "Jun")
        dt.Rows.Add(7, "Julho", "Jul")
        dt.Rows.Add(8, "Agosto", "Ago")
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' Splits on single spaces. One word is returned as is and two words are both kept. Three or
    ''' more give the first word, then the second (or the third when the second is DE, DA or DO in
    ''' any case), then the last. Example: "A de B C" gives "A B C".
    ''' </summary>
    Public Function DaNomeReduzido(ByVal Nome As String) As String
        Dim a As String() = Split(Nome, " ")
        Select Case UBound(a)
            Case 0
                Return (a(0))
            Case 1
                Return (a(0) & " " & a(UBound(a)))
            Case Else
                If Not UCase(a(1)) = "DE" And Not UCase(a(1)) = "DA" And Not UCase(a(1)) = "DO" Then
                    Return (a(0) & " " & a(1) & " " & a(UBound(a)))
                Else
                    Return (a(0) & " " & a(2) & " " & a(UBound(a)))
                End If
        End Select
    End Function

    ''' <summary>
    ''' Only DBNull.Value is replaced, by 0 or "" depending on ColocaZero; Nothing and every other
    ''' value are returned unchanged.
    ''' </summary>
    Public Function VerificaValoresNulos(ByVal Valor As Object, ByVal ColocaZero As Boolean) As Object
        If Valor Is DBNull.Value Then
            If ColocaZero Then
                Return (0)
            Else
                Return ("")
            End If
        Else
            Return (Valor)
        End If
    End Function

    Public Shared Sub ExecuteSQL(ByVal connectionString As String, ByVal query As String)

        '// Create the connection (using the supplied connectionstring)
        Dim connection As New SqlClient.SqlConnection(connectionString)
        ' Create the command (using the specified query and connection)
        Dim command As New SqlClient.SqlCommand(query, connection)
        ' Finally closes the connection and disposes the command even when Open or ExecuteNonQuery
        ' throws; the exception still reaches the caller.
        Try
            ' Open the connection to the database 
            connection.Open()
            ' Execute the command
            command.ExecuteNonQuery()
        Finally
            ' Close the connection
            connection.Close()
            command.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Numbers outside 1 to 12 throw ArgumentException rather than returning a default.
    ''' </summary>
    Public Shared Function NomeDoMes(ByVal Numero As Integer) As String
        Select Case Numero
            Case 1
                Return ("Janeiro")
            Case 2
                Return ("Fevereiro")
            Case 3
                Return ("Março")
            Case 4
                Return ("Abril")
            Case 5
                Return ("Maio")
            Case 6
                Return ("Junho")
            Case 7
                Return ("Julho")
            Case 8
                Return ("Agosto")
            Case 9
                Return ("Setembro")
            Case 10
                Return ("Outubro")
            Case 11
                Return ("Novembro")
            Case 12
                Return ("Dezembro")
            Case Else
                Throw New ArgumentException("Argumento número do mes inválido.")
        End Select
    End Function

    ''' <summary>
    ''' Inverse of NomeDoMes: only those twelve names are accepted, and anything else throws
    ''' ArgumentException.
    ''' </summary>
    Public Shared Function NumeroDoMes(ByVal Nome As String) As Integer
        Select Case Nome
            Case "Janeiro"
                Return 1
            Case "Fevereiro"
                Return 2
            Case "Março"
                Return 3
            Case "Abril"
                Return 4
            Case "Maio"
                Return 5
            Case "Junho"
                Return 6
            Case "Julho"
                Return 7
            Case "Agosto"
                Return 8
            Case "Setembro"
                Return 9
            Case "Outubro"
                Return 10
            Case "Novembro"
                Return 11
            Case "Dezembro"
                Return 12
            Case Else
                Throw New ArgumentException("Argumento Nome do mes inválido.")
        End Select
    End Function

    Public Function DaPrimeiroUltimoNome(ByVal Nome As String) As String
        Dim a As String() = Split(Nome, " ")
        If UBound(a) = 0 Then
            Return (a(0))
        Else
            Return (a(0) & " " & a(UBound(a)))
        End If
    End Function

    ''' <summary>
    ''' Tries CDate first, which follows the current culture, and parses by hand only on failure.
    ''' With dashes, a first part above 100 is read as year-month-day, otherwise as day-month-year.
    ''' With slashes the order is month/day/year. Text with neither separator returns Nothing, which
    ''' for Date is Date.MinValue, and bad numbers still throw.
    ''' </summary>
    Friend Shared Function CDateMinha(ByVal Data As String) As Date
        Try
            Dim d1 As Date = CDate("31-08-2009")
            Return (CDate(Data))
        Catch ex As Exception
            Dim a As String()
            Dim b As String()
            Dim dia As Integer = 0
            Dim mes As Integer = 0
            Dim ano As Integer = 0
            If Not InStr(Data, "-", CompareMethod.Text) = 0 Then
                a = Split(Data, "-")
                ' Example: "31-08-2009" gives ano 2009, mes 8, dia 31. Mid keeps four characters, so
                ' a trailing time is dropped.
                If CInt(a(0)) > 100 Then
                    dia = CInt(a(2))
                    mes = CInt(a(1))
                    If Len(a(0)) > 4 Then
                        ano = CInt(Mid(a(0), 1, 4))
                    Else
                        ano = CInt(a(0))
                    End If
                Else
                    dia = CInt(a(0))
                    mes = CInt(a(1))
                    If Len(a(2)) > 4 Then
                        ano = CInt(Mid(a(2), 1, 4))
                    Else
                        ano = CInt(a(2))
                    End If
                End If
                Return (New Date(ano, mes, dia))
            ElseIf Not InStr(Data, "/", CompareMethod.Text) = 0 Then
                b = Split(Data, "/")
                If Len(b(2)) > 4 Then
                    ano = CInt(Mid(b(2), 1, 4))
                Else
                    ano = CInt(b(2))
                End If
                Return (New Date(ano, CInt(b(0)), CInt(b(1))))
            Else
                Return Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' When CDate fails, text with exactly three space-separated parts is parsed again as the
    ''' one-argument overload's date plus only the second part as the time. Any other shape returns
    ''' that overload's date with no time.
    ''' </summary>
    Friend Shared Function CDateMinha(ByVal Data As String, ByVal ComHoras As Boolean) As Date
        Try
            Dim d1 As Date = CDate("31-08-2009")
            Return (CDate(Data))
        Catch ex As Exception
            Dim a As String() = Split(Data, " ")
            If Not UBound(a) = 2 Then
                Return (CDateMinha(Data))
            Else
                Return (CDate(CStr(CDateMinha(Data)) & " " & a(1)))
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds dd-MM-yyyy with day and month padded to two digits: day 5 of month 3 gives "05-03-"
    ''' followed by the year, which is not padded.
    ''' </summary>
    Public Shared Function CDateSQL(ByVal Data As Date) As String
        Return (IIf(Data.Day < 10, "0", "") & Data.Day & "-" & IIf(Data.Month < 10, "0", "") & Data.Month & "-" & Data.Year)
    End Function

    ''' <summary>
    ''' Minor is left-padded to three digits, so Major 2 and Minor 7 give "2.007", or "2007" without
    ''' the dot. A Minor above 999 is not cut, so 1234 gives "2.1234".
    ''' </summary>
    Public Shared Function ConstroiVersaoDoPrograma(ByVal Major As Integer, ByVal Minor As Integer, ByVal ComPonto As Boolean) As String
        Dim VersaoMajor As String = Major
        Dim VersaoMinor As String = CStr(Minor).PadLeft(3, "0"c)
        If ComPonto Then
            Return VersaoMajor + "." + VersaoMinor
        Else
            Return VersaoMajor + VersaoMinor
        End If
    End Function

    ''' <summary>
    ''' Values are neither quoted nor escaped, values whose text is empty are skipped, and
    ''' ValuesToInclude is appended as raw text. Example: {1, "", 3} with "7" gives "(1, 3, 7)", and
    ''' an empty list with no extra value gives "()".
    ''' </summary>
    Public Shared Function BuildIN(ByVal List As System.Collections.IEnumerable, Optional ByVal ValuesToInclude As String = "") As String
        Dim OutString As String = "("
        For Each Value As Object In List
            If Value.ToString = "" Then
                Continue For
            End If
            OutString += If(OutString = "(", "", ", ") & Value
        Next
        Return OutString + If(ValuesToInclude = "", "", If(OutString = "(", "", ", ") + ValuesToInclude) + ")"
    End Function

    ''' <summary>
    ''' Text that Double.TryParse rejects under the current culture, including Nothing, becomes 0,
    ''' so a failed parse looks the same as a real zero.
    ''' </summary>
    Public Shared Function CDouble(ByVal Valor As String) As Double
        Dim a As Double
        If Not Double.TryParse(Valor, a) Then
            Return (0)
        Else
            Return (a)
        End If
    End Function

    Public Shared Function SortDataTable(ByVal dTable As DataTable, ByVal ColumnName As String, Optional ByVal OrderByAsc As Boolean = True) As DataView
        Dim dView As New DataView(dTable)
        dView.Sort = ColumnName + If(OrderByAsc, " ASC", " DESC")
        Return dView
    End Function

    Public Shared Function GetDataSet(ByVal connectionString As String, ByVal query As String) As DataSet
        'create the datasets to hold the returned data
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter(query, connectionString)
        da.Fill(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Doubles each single quote, so it's becomes it''s, for use inside a quoted SQL literal;
    ''' Nothing becomes "".
    ''' </summary>
    Public Shared Function SQLEscapeString(ByVal str As String) As String
        If str Is Nothing Then
            Return ("")
        Else
            Return str.Replace("'", "''")
        End If
    End Function

    ''' <summary>
    ''' Reports only whether constructing M_Encargo with key 1 succeeds; any exception gives False.
    ''' </summary>
    Public Shared Function TemProgramContabilidade() As Boolean
        Try
            Dim PS As New ContabilidadeDAL.DALContab.M_Encargo(1)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' False only when the active membership provider's name is exactly LdapMembershipProvider.
    ''' </summary>
    Public Function CanEditCredentials() As Boolean
        Return Not Membership.Provider.Name = "LdapMembershipProvider"
    End Function

End Class
End Namespace
