' Stands in for the SubSonic 2 ORM (not served), working on the SQLite stand-in for SQL Server
' (SqlServerStandIn.StandInDatabase): table schemas, providers and the data service. Only the
' members that src/ calls, plus what they need inside.
Imports System.Configuration
Imports System.Globalization
Imports System.Reflection

Namespace SubSonic.Utilities
    ' The files import this namespace; nothing in it is used.
    Friend Module Placeholder
    End Module
End Namespace

Namespace SubSonic

    ''' <summary>
    ''' Only Table here; SubSonic's TableType also has View.
    ''' </summary>
    Public Enum TableType
        Table
    End Enum

    ''' <summary>
    ''' Only GroupBy and Max here; SubSonic's AggregateFunction also has Count, Sum, Avg and Min,
    ''' among others.
    ''' </summary>
    Public Enum AggregateFunction
        GroupBy
        Max
    End Enum

    ''' <summary>
    ''' Only Equals here; SubSonic's Comparison also has NotEquals, Like, GreaterThan, LessThan, In
    ''' and more.
    ''' </summary>
    Public Enum Comparison
        Equals
    End Enum

    Public Class TableSchema

        Public Class Table
            Public Sub New(tableName As String, tableType As TableType, provider As DataProvider)
                Name = tableName
                Me.Provider = provider
                Columns = New TableColumnCollection()
            End Sub

            Public Property Columns As TableColumnCollection
            Public Property SchemaName As String
            Friend ReadOnly Property Name As String
            Friend ReadOnly Property Provider As DataProvider

            Friend ReadOnly Property PrimaryKey As TableColumn
                Get
                    Return Columns.FirstOrDefault(Function(c) c.IsPrimaryKey)
                End Get
            End Property

            Friend Function GetColumn(columnName As String) As TableColumn
                Return Columns.FirstOrDefault(Function(c) String.Equals(c.ColumnName, columnName, StringComparison.OrdinalIgnoreCase))
            End Function

            Friend ReadOnly Property ConnectionString As String
                Get
                    Dim p As DataProvider = If(Provider, DataService.Providers("Inventario"))
                    Return p.DefaultConnectionString
                End Get
            End Property

            ''' <summary>CREATE TABLE IF NOT EXISTS in SQLite's spelling, with types that
            ''' Mono.Data.Sqlite reads back as the column's .NET type.</summary>
            Friend Function CreateStatement() As String
                Dim parts As New List(Of String)
                Dim keys As New List(Of String)
                Dim hasIdentity As Boolean = Columns.Any(Function(c) c.IsPrimaryKey AndAlso c.AutoIncrement)
                For Each c In Columns
                    If c.IsPrimaryKey AndAlso c.AutoIncrement Then
                        parts.Add("[" & c.ColumnName & "] INTEGER PRIMARY KEY AUTOINCREMENT")
                        Continue For
                    End If
                    Dim def As String = ""
                    If Not String.IsNullOrEmpty(c.DefaultSetting) AndAlso c.DefaultSetting.IndexOf("getdate", StringComparison.OrdinalIgnoreCase) < 0 Then
                        def = " DEFAULT " & c.DefaultSetting
                    End If
                    parts.Add("[" & c.ColumnName & "] " & SqliteType(c) & def)
                    If c.IsPrimaryKey AndAlso Not hasIdentity Then keys.Add("[" & c.ColumnName & "]")
                Next
                If keys.Count > 0 Then parts.Add("PRIMARY KEY (" & String.Join(", ", keys) & ")")
                Return "CREATE TABLE IF NOT EXISTS [" & Name & "] (" & String.Join(", ", parts) & ")"
            End Function

            Private Const TextCollation As String = " COLLATE " & SqlServerStandIn.StandInDatabase.TextCollation

            Private Shared Function SqliteType(c As TableColumn) As String
                Select Case c.DataType
                    Case DbType.Int32 : Return "INT"
                    Case DbType.Int64 : Return "BIGINT"
                    Case DbType.Int16 : Return "SMALLINT"
                    Case DbType.Byte : Return "TINYINT"
                    Case DbType.Boolean : Return "BIT"
                    Case DbType.DateTime, DbType.Date, DbType.DateTime2 : Return "DATETIME"
                    Case DbType.Decimal : Return "DECIMAL"
                    Case DbType.Currency : Return "MONEY"
                    Case DbType.Double : Return "FLOAT"
                    Case DbType.Single : Return "REAL"
                    Case DbType.Guid : Return "UNIQUEIDENTIFIER"
                    Case DbType.Binary : Return "BLOB"
                    Case DbType.AnsiString, DbType.AnsiStringFixedLength
                        Return If(c.MaxLength > 0, "VARCHAR(" & c.MaxLength & ")", "TEXT") & TextCollation
                    Case Else
                        Return If(c.MaxLength > 0, "NVARCHAR(" & c.MaxLength & ")", "NTEXT") & TextCollation
                End Select
            End Function
        End Class

        Public Class TableColumn
            Public Sub New(table As Table)
                Me.Table = table
            End Sub

            Friend ReadOnly Property Table As Table
            Public Property ColumnName As String
            Public Property DataType As DbType
            Public Property MaxLength As Integer
            Public Property AutoIncrement As Boolean
            Public Property IsNullable As Boolean
            Public Property IsPrimaryKey As Boolean
            Public Property IsForeignKey As Boolean
            Public Property IsReadOnly As Boolean
            Public Property DefaultSetting As String

            ''' <summary>[Table].[Column], valid in T-SQL and in SQLite.</summary>
            Public ReadOnly Property QualifiedName As String
                Get
                    Return "[" & Table.Name & "].[" & ColumnName & "]"
                End Get
            End Property

            ''' <summary>The value of DefaultSetting such as "((0))", "('')" or "(getdate())",
            ''' or Nothing when there is none that can be read.</summary>
            Friend Function DefaultValue() As Object
                Dim s As String = If(DefaultSetting, "").Trim()
                If s = "" Then Return Nothing
                Do While s.StartsWith("(") AndAlso s.EndsWith(")") AndAlso Not s.EndsWith("()")
                    s = s.Substring(1, s.Length - 2).Trim()
                Loop
                If s.StartsWith("N'") Then s = s.Substring(1)
                If s.StartsWith("'") AndAlso s.EndsWith("'") AndAlso s.Length >= 2 Then
                    Return DbValues.Convert(s.Substring(1, s.Length - 2).Replace("''", "'"), DataType)
                End If
                If s.Equals("getdate()", StringComparison.OrdinalIgnoreCase) Then Return DateTime.Now
                Dim d As Decimal
                If Decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return DbValues.Convert(d, DataType)
                Return Nothing
            End Function
        End Class

        Public Class TableColumnCollection
            Inherits List(Of TableColumn)
        End Class
    End Class

    Public Class DataProvider
        Private _connectionString As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Friend ReadOnly Property Name As String
        Friend ReadOnly Schemas As New Dictionary(Of String, TableSchema.Table)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The connection string named after the provider in the caller's config, unless
        ''' set.</summary>
        Public Property DefaultConnectionString As String
            Get
                If _connectionString Is Nothing Then
                    Dim setting = ConfigurationManager.ConnectionStrings(Name)
                    If setting IsNot Nothing Then _connectionString = setting.ConnectionString
                End If
                Return _connectionString
            End Get
            Set(value As String)
                _connectionString = value
            End Set
        End Property

        ''' <summary>Registers the schema and creates its table in the stand-in database where
        ''' missing.</summary>
        Public Sub AddSchema(tableName As String, table As TableSchema.Table)
            SyncLock Schemas
                Schemas(tableName) = table
            End SyncLock
            ' SubSonic's AddSchema only records the schema with the provider. This stub also runs
            ' CREATE TABLE IF NOT EXISTS on the provider's SQLite file. It skips that while
            ' CreateTables runs on the same thread, or when no connection string is found.
            If DataService.creatingTables Then Return
            Dim cs As String = DefaultConnectionString
            If Not String.IsNullOrEmpty(cs) Then SqlServerStandIn.StandInDatabase.Execute(cs, table.CreateStatement())
        End Sub
    End Class

    Public Class DataService
        Private Shared ReadOnly providerList As New Dictionary(Of String, DataProvider)(StringComparer.OrdinalIgnoreCase)

        <ThreadStatic()> Friend Shared creatingTables As Boolean

        Public Shared ReadOnly Property Providers(name As String) As DataProvider
            Get
                SyncLock providerList
                    Dim p As DataProvider = Nothing
                    If Not providerList.TryGetValue(name, p) Then
                        p = New DataProvider(name)
                        providerList.Add(name, p)
                    End If
                    Return p
                End SyncLock
            End Get
        End Property

        Public Shared Function GetInstance(name As String) As DataProvider
            Return Providers(name)
        End Function

        ''' <summary>
        ''' SubSonic reads a table's schema from the database through the provider. This stub only
        ''' knows schemas that loaded record classes have registered, and it returns Nothing for a
        ''' table none of them describes.
        ''' </summary>
        Public Shared Function GetSchema(tableName As String, providerName As String) As TableSchema.Table
            Dim p = Providers(providerName)
            Dim t As TableSchema.Table = Nothing
            SyncLock p.Schemas
                If p.Schemas.TryGetValue(tableName, t) Then Return t
            End SyncLock
            LoadAllSchemas()
            SyncLock p.Schemas
                p.Schemas.TryGetValue(tableName, t)
            End SyncLock
            Return t
        End Function

        ''' <summary>Called by the stand-in when it opens a file new to the process: makes every
        ''' table that the loaded record classes describe exist there.</summary>
        Public Shared Sub CreateTables(connectionString As String)
            If creatingTables Then Return
            creatingTables = True
            Try
                LoadAllSchemas()
                Dim tables As New List(Of TableSchema.Table)
                SyncLock providerList
                    For Each p In providerList.Values
                        SyncLock p.Schemas
                            tables.AddRange(p.Schemas.Values)
                        End SyncLock
                    Next
                End SyncLock
                Using connection = SqlServerStandIn.StandInDatabase.Open(connectionString)
                    For Each t In tables.Distinct()
                        Using command = connection.CreateCommand()
                            command.CommandText = t.CreateStatement()
                            command.ExecuteNonQuery()
                        End Using
                    Next
                End Using
            Finally
                creatingTables = False
            End Try
        End Sub

        ''' <summary>Reads the Shared Schema property of every concrete record class in the loaded
        ''' assemblies, which registers its schema with its provider.</summary>
        Private Shared Sub LoadAllSchemas()
            Dim own As Assembly = GetType(DataService).Assembly
            For Each asm In AppDomain.CurrentDomain.GetAssemblies()
                Dim types As Type()
                Try
                    If asm IsNot own AndAlso Not asm.GetReferencedAssemblies().Any(Function(n) n.Name = own.GetName().Name) Then Continue For
                    types = asm.GetTypes()
                Catch
                    Continue For
                End Try
                For Each t In types
                    If t.IsAbstract OrElse t.IsGenericTypeDefinition OrElse Not IsRecordClass(t) Then Continue For
                    Dim prop = t.GetProperty("Schema", BindingFlags.Public Or BindingFlags.Static)
                    If prop IsNot Nothing Then prop.GetValue(Nothing, Nothing)
                Next
            Next
        End Sub

        Private Shared Function IsRecordClass(t As Type) As Boolean
            Dim b As Type = t.BaseType
            Do While b IsNot Nothing
                If b.IsGenericType AndAlso b.GetGenericTypeDefinition() Is GetType(RecordBase(Of )) Then Return True
                b = b.BaseType
            Loop
            Return False
        End Function
    End Class

    ''' <summary>Value conversions shared by records and queries.</summary>
    Friend Module DbValues
        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        ''' <summary>A value as a parameter for the stand-in.</summary>
        Friend Function ToParameter(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If TypeOf value Is DateTime Then Return CDate(value).ToString(DateFormat, CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
            If TypeOf value Is [Enum] Then Return System.Convert.ToInt64(value)
            Return value
        End Function

        ''' <summary>A value as a standalone SQL literal.</summary>
        Friend Function ToLiteral(value As Object) As String
            Dim v As Object = ToParameter(value)
            If TypeOf v Is DBNull Then Return "NULL"
            If TypeOf v Is String OrElse TypeOf v Is Guid OrElse TypeOf v Is Char Then Return "'" & v.ToString().Replace("'", "''") & "'"
            If TypeOf v Is Byte() Then Return "X'" & BitConverter.ToString(DirectCast(v, Byte())).Replace("-", "") & "'"
            Return System.Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Converts a stored value to the type T; DBNull and Nothing give Nothing.</summary>
        Friend Function ConvertTo(value As Object, target As Type) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            Dim t As Type = If(Nullable.GetUnderlyingType(target), target)
            If t.IsInstanceOfType(value) Then Return value
            If t Is GetType(DateTime) AndAlso TypeOf value Is String Then Return DateTime.Parse(CStr(value), CultureInfo.InvariantCulture)
            If t Is GetType(Boolean) AndAlso TypeOf value Is String Then
                Dim n As Long
                If Long.TryParse(CStr(value), n) Then Return n <> 0
            End If
            If t Is GetType(Guid) Then
                If TypeOf value Is Byte() Then Return New Guid(DirectCast(value, Byte()))
                Return New Guid(value.ToString())
            End If
            If t.IsEnum Then Return [Enum].ToObject(t, value)
            Return System.Convert.ChangeType(value, t, CultureInfo.InvariantCulture)
        End Function

        Friend Function Convert(value As Object, type As DbType) As Object
            Select Case type
                Case DbType.Int32 : Return ConvertTo(value, GetType(Integer))
                Case DbType.Int64 : Return ConvertTo(value, GetType(Long))
                Case DbType.Int16 : Return ConvertTo(value, GetType(Short))
                Case DbType.Byte : Return ConvertTo(value, GetType(Byte))
                Case DbType.Boolean : Return ConvertTo(value, GetType(Boolean))
                Case DbType.Double : Return ConvertTo(value, GetType(Double))
                Case DbType.Single : Return ConvertTo(value, GetType(Single))
                Case DbType.Decimal, DbType.Currency : Return ConvertTo(value, GetType(Decimal))
                Case DbType.DateTime, DbType.Date, DbType.DateTime2 : Return ConvertTo(value, GetType(DateTime))
                Case DbType.String, DbType.AnsiString, DbType.StringFixedLength, DbType.AnsiStringFixedLength
                    Return ConvertTo(value, GetType(String))
                Case Else : Return value
            End Select
        End Function
    End Module

End Namespace
