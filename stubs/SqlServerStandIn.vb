' Stands in for SQL Server: a SQLite file opened through Mono.Data.Sqlite. It registers the T-SQL
' functions that the project's statements call and rewrites the few T-SQL spellings they use.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace SqlServerStandIn

    Public Class StandInDatabase

        ' The form in which the stand-in stores dates.
        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        ' The collation that the project's table definitions name, given to every text column.
        Friend Const TextCollation As String = "SQL_Latin1_General_CP1_CI_AS"

        Private Shared ReadOnly Initialised As New HashSet(Of String)()

        Private Shared ReadOnly LiteralPattern As New Regex("'((?:[^']|'')*)'")
        Private Shared ReadOnly OwnerPattern As New Regex("\[dbo\]\.|\bdbo\.", RegexOptions.IgnoreCase)
        Private Shared ReadOnly TopPattern As New Regex("\bSELECT\s+(?:DISTINCT\s+)?(TOP\s*(?:\(\s*(\d+)\s*\)|(\d+)))", RegexOptions.IgnoreCase)
        Private Shared ReadOnly TablesPattern As New Regex("\bINFORMATION_SCHEMA\.TABLES\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly ColumnsPattern As New Regex("\bINFORMATION_SCHEMA\.COLUMNS\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly IfExistsPattern As New Regex("^\s*IF\s+(NOT\s+)?EXISTS\s*\(", RegexOptions.IgnoreCase)

        Private Const TablesView As String =
            "(SELECT name COLLATE NOCASE AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master " &
            "WHERE type = 'table' AND substr(name, 1, 7) <> 'sqlite_')"

        Private Const ColumnsView As String =
            "(SELECT m.name COLLATE NOCASE AS TABLE_NAME, c.name COLLATE NOCASE AS COLUMN_NAME, " &
            "lower(trim(CASE WHEN instr(c.type, '(') > 0 THEN substr(c.type, 1, instr(c.type, '(') - 1) ELSE c.type END)) AS DATA_TYPE, " &
            "CASE WHEN instr(c.type, '(') = 0 OR NOT (c.type LIKE '%char%' OR c.type LIKE '%binary%') THEN NULL " &
            "ELSE CAST(substr(c.type, instr(c.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH " &
            "FROM sqlite_master AS m JOIN pragma_table_info(m.name) AS c WHERE m.type = 'table' AND substr(m.name, 1, 7) <> 'sqlite_')"

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(GetDateFunction))
            SqliteFunction.RegisterFunction(GetType(IsNullFunction))
            SqliteFunction.RegisterFunction(GetType(YearFunction))
            SqliteFunction.RegisterFunction(GetType(MonthFunction))
            SqliteFunction.RegisterFunction(GetType(LenFunction))
            SqliteFunction.RegisterFunction(GetType(ObjectIdFunction))
            SqliteFunction.RegisterFunction(GetType(TextCollationFunction))
        End Sub

        ''' <summary>
        ''' Opens the file that the connection string names. A file new to this process (or not
        ''' there yet) first gets every registered record-class table.
        ''' </summary>
        Public Shared Function Open(connectionString As String) As SqliteConnection
            Dim builder As New System.Data.Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Dim path As String = ""
            If builder.ContainsKey("Data Source") Then path = CStr(builder("Data Source"))
            Dim isNew As Boolean = path <> ":memory:" AndAlso Not File.Exists(path)

            Dim connection As New SqliteConnection(connectionString)
            connection.Open()

            Dim needsTables As Boolean
            SyncLock Initialised
                needsTables = Initialised.Add(IO.Path.GetFullPath(path)) OrElse isNew
            End SyncLock
            If needsTables Then
                Try
                    SubSonic.DataService.CreateTables(connectionString)
                Catch
                    connection.Dispose()
                    Throw
                End Try
            End If
            Return connection
        End Function

        Public Shared Function Execute(connectionString As String, sql As String, Optional parameters As IDictionary(Of String, Object) = Nothing, Optional timeoutSeconds As Integer = 0) As Integer
            Using connection = Open(connectionString)
                Dim statement = Resolve(connection, sql, parameters)
                If statement Is Nothing Then Return 0
                Using command = MakeCommand(connection, statement, parameters)
                    If timeoutSeconds > 0 Then command.CommandTimeout = timeoutSeconds
                    Return command.ExecuteNonQuery()
                End Using
            End Using
        End Function

        Public Shared Function Scalar(connectionString As String, sql As String, Optional parameters As IDictionary(Of String, Object) = Nothing) As Object
            Using connection = Open(connectionString)
                Dim statement = Resolve(connection, sql, parameters)
                If statement Is Nothing Then Return Nothing
                Using command = MakeCommand(connection, statement, parameters)
                    Return command.ExecuteScalar()
                End Using
            End Using
        End Function

        Public Shared Function Query(connectionString As String, sql As String, Optional parameters As IDictionary(Of String, Object) = Nothing) As DataTable
            Dim table As New DataTable()
            Using connection = Open(connectionString)
                Dim statement = Resolve(connection, sql, parameters)
                If statement Is Nothing Then Return table
                Using command = MakeCommand(connection, statement, parameters), adapter As New SqliteDataAdapter(command)
                    adapter.Fill(table)
                End Using
            End Using
            Return table
        End Function

        ''' <summary>
        ''' The connection closes when the reader closes.
        ''' </summary>
        Public Shared Function Reader(connectionString As String, sql As String, Optional parameters As IDictionary(Of String, Object) = Nothing) As IDataReader
            Dim connection = Open(connectionString)
            Try
                Dim statement = Resolve(connection, sql, parameters)
                If statement Is Nothing Then
                    connection.Dispose()
                    Return New DataTable().CreateDataReader()
                End If
                Dim command = MakeCommand(connection, statement, parameters)
                Return command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                connection.Dispose()
                Throw
            End Try
        End Function

        ''' <summary>
        ''' The T-SQL spellings that SQLite lacks: owner prefixes, TOP n, culture date literals and
        ''' INFORMATION_SCHEMA. IF [NOT] EXISTS is handled when the statement runs.
        ''' </summary>
        Public Shared Function Rewrite(sql As String) As String
            Dim text As String = LiteralPattern.Replace(sql, AddressOf DateLiteral)
            text = ReplaceOutsideLiterals(text, OwnerPattern, "")
            text = RewriteTop(text)
            text = ReplaceOutsideLiterals(text, TablesPattern, TablesView)
            text = ReplaceOutsideLiterals(text, ColumnsPattern, ColumnsView)
            Return text
        End Function

        ' Rewrites the statement and settles a leading IF [NOT] EXISTS (query): returns the statement
        ' to run, or Nothing when there is none.
        Private Shared Function Resolve(connection As SqliteConnection, sql As String, parameters As IDictionary(Of String, Object)) As String
            Dim text As String = Rewrite(sql)
            Do
                Dim m = IfExistsPattern.Match(text)
                If Not m.Success Then Return text

                Dim opening As Integer = m.Index + m.Length - 1
                Dim close As Integer = EndOfParentheses(Mask(text), opening + 1)
                Dim existsQuery As String = text.Substring(opening + 1, close - opening - 1)
                Dim found As Boolean
                Using command = MakeCommand(connection, "SELECT EXISTS (" & existsQuery & ")", parameters)
                    found = Convert.ToInt64(command.ExecuteScalar()) <> 0
                End Using
                ' NOT EXISTS runs the statement when nothing was found; EXISTS when something was.
                If found = m.Groups(1).Success Then Return Nothing
                text = If(close < text.Length, text.Substring(close + 1), "")
            Loop
        End Function

        Private Shared Function MakeCommand(connection As SqliteConnection, sql As String, parameters As IDictionary(Of String, Object)) As SqliteCommand
            Dim command As New SqliteCommand(sql, connection)
            If parameters IsNot Nothing Then
                For Each pair In parameters
                    Dim name As String = If(pair.Key.StartsWith("@"), pair.Key, "@" & pair.Key)
                    Dim value As Object = pair.Value
                    If value Is Nothing Then
                        value = DBNull.Value
                    ElseIf TypeOf value Is DateTime Then
                        value = CDate(value).ToString(DateFormat, CultureInfo.InvariantCulture)
                    End If
                    command.Parameters.Add(New SqliteParameter(name, value))
                Next
            End If
            Return command
        End Function

        ' A quoted literal that reads exactly as a date in the current culture's short date ("d") or
        ' general date ("G") patterns, the forms CStr(Date) gives, becomes 'yyyy-MM-dd HH:mm:ss'.
        Private Shared Function DateLiteral(m As Match) As String
            Dim culture = CultureInfo.CurrentCulture
            Dim patterns = culture.DateTimeFormat.GetAllDateTimePatterns("d"c).Concat(culture.DateTimeFormat.GetAllDateTimePatterns("G"c)).ToArray()
            Dim value As DateTime
            If DateTime.TryParseExact(m.Groups(1).Value, patterns, culture, DateTimeStyles.None, value) Then
                Return "'" & value.ToString(DateFormat, CultureInfo.InvariantCulture) & "'"
            End If
            Return m.Value
        End Function

        ' TOP n after SELECT [DISTINCT] becomes LIMIT n at the end of that select: the parenthesis
        ' that closes it, a semicolon, or the end of the text.
        Private Shared Function RewriteTop(sql As String) As String
            Dim text As String = sql
            Do
                Dim masked As String = Mask(text)
                Dim m = TopPattern.Match(masked)
                If Not m.Success Then Return text

                Dim top = m.Groups(1)
                Dim count As String = m.Groups(2).Value & m.Groups(3).Value
                Dim ending As Integer = EndOfSelect(masked, top.Index + top.Length)
                text = text.Substring(0, ending) & " LIMIT " & count & text.Substring(ending)
                text = text.Remove(top.Index, top.Length)
            Loop
        End Function

        Private Shared Function EndOfSelect(masked As String, start As Integer) As Integer
            Dim depth As Integer = 0
            For i As Integer = start To masked.Length - 1
                Select Case masked(i)
                    Case "("c
                        depth += 1
                    Case ")"c
                        If depth = 0 Then Return i
                        depth -= 1
                    Case ";"c
                        If depth = 0 Then Return i
                End Select
            Next
            Return masked.Length
        End Function

        ' The position of the parenthesis that closes the one opened just before start.
        Private Shared Function EndOfParentheses(masked As String, start As Integer) As Integer
            Dim depth As Integer = 0
            For i As Integer = start To masked.Length - 1
                If masked(i) = "("c Then depth += 1
                If masked(i) = ")"c Then
                    If depth = 0 Then Return i
                    depth -= 1
                End If
            Next
            Return masked.Length
        End Function

        ' The text with the inside of every quoted literal blanked out, so that patterns and
        ' parentheses are only looked for in the statement itself. Positions are kept.
        Private Shared Function Mask(sql As String) As String
            Return LiteralPattern.Replace(sql, Function(m) "'" & New String("_"c, m.Length - 2) & "'")
        End Function

        Private Shared Function ReplaceOutsideLiterals(sql As String, pattern As Regex, replacement As String) As String
            Dim matches = pattern.Matches(Mask(sql))
            Dim text As String = sql
            For i As Integer = matches.Count - 1 To 0 Step -1
                text = text.Remove(matches(i).Index, matches(i).Length).Insert(matches(i).Index, replacement)
            Next
            Return text
        End Function

        Private Shared Function ToDate(value As Object) As DateTime
            If TypeOf value Is DateTime Then Return CDate(value)
            Return DateTime.Parse(CStr(value), CultureInfo.InvariantCulture)
        End Function

        ' T-SQL functions that SQLite lacks.

        <SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
        Friend Class GetDateFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args As Object()) As Object
                Return DateTime.Now.ToString(DateFormat, CultureInfo.InvariantCulture)
            End Function
        End Class

        ' SQLite's parser reads ISNULL as its postfix operator, so a call spelled ISNULL(a, b) is a
        ' syntax error before it reaches this function; a quoted name ("ISNULL"(a, b)) reaches it.
        <SqliteFunction(Name:="ISNULL", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Friend Class IsNullFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args As Object()) As Object
                If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return args(1)
                Return args(0)
            End Function
        End Class

        <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Friend Class YearFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args As Object()) As Object
                If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
                Return CLng(ToDate(args(0)).Year)
            End Function
        End Class

        <SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Friend Class MonthFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args As Object()) As Object
                If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
                Return CLng(ToDate(args(0)).Month)
            End Function
        End Class

        ' Like T-SQL's LEN, trailing spaces are not counted.
        <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Friend Class LenFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args As Object()) As Object
                If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
                Return CLng(Convert.ToString(args(0), CultureInfo.InvariantCulture).TrimEnd(" "c).Length)
            End Function
        End Class

        ' The stand-in holds no procedures or other named objects, so every lookup answers NULL.
        <SqliteFunction(Name:="OBJECT_ID", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Friend Class ObjectIdFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args As Object()) As Object
                Return DBNull.Value
            End Function
        End Class

        ' As SQL Server's SQL_Latin1_General_CP1_CI_AS: case and trailing spaces are ignored, and
        ' accented letters sort beside their base letter.
        <SqliteFunction(Name:=TextCollation, FuncType:=FunctionType.Collation)>
        Friend Class TextCollationFunction
            Inherits SqliteFunction
            Public Overrides Function Compare(param1 As String, param2 As String) As Integer
                Return String.Compare(param1.TrimEnd(" "c), param2.TrimEnd(" "c), CultureInfo.InvariantCulture, CompareOptions.IgnoreCase)
            End Function
        End Class

    End Class

End Namespace
