' Stands in for the SubSonic 2 ORM (not served), working on the SQLite stand-in for SQL Server
' (SqlServerStandIn.StandInDatabase): the query builders, inline queries and the repository. Only
' the members that src/ calls, plus what they need inside.
Imports System.Text.RegularExpressions
Imports SqlServerStandIn

Namespace SubSonic

    Public Class SqlQuery
        Private Shared ReadOnly TopPattern As New Regex("^\s*TOP\s*(\d+)\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly IdentifierPattern As New Regex("^\w+$")

        Friend ReadOnly columns As New List(Of String)
        Friend ReadOnly aggregates As New List(Of Aggregate)
        Private fromTable As TableSchema.Table
        Private ReadOnly joined As New List(Of TableSchema.Table)
        Private ReadOnly joins As New List(Of String)
        Private ReadOnly conditions As New List(Of Condition)
        Private ReadOnly orders As New List(Of String)

        Private Class Condition
            Public Conjunction, Column, [Operator] As String
            Public Value As Object
        End Class

        Public Function From(table As TableSchema.Table) As SqlQuery
            fromTable = table
            Return Me
        End Function

        Public Function InnerJoin(joinColumn As TableSchema.TableColumn, toColumn As TableSchema.TableColumn) As SqlQuery
            Return AddJoin("INNER JOIN", joinColumn, toColumn)
        End Function

        Public Function LeftOuterJoin(joinColumn As TableSchema.TableColumn, toColumn As TableSchema.TableColumn) As SqlQuery
            Return AddJoin("LEFT OUTER JOIN", joinColumn, toColumn)
        End Function

        ''' <summary>Joins the first column's table on first column = second column.</summary>
        Private Function AddJoin(kind As String, joinColumn As TableSchema.TableColumn, toColumn As TableSchema.TableColumn) As SqlQuery
            joined.Add(joinColumn.Table)
            joins.Add(" " & kind & " [" & joinColumn.Table.Name & "] ON " & joinColumn.QualifiedName & " = " & toColumn.QualifiedName)
            Return Me
        End Function

        Public Function Where(columnName As String) As Constraint
            Return New Constraint(Me, "WHERE", columnName)
        End Function

        Public Function [And](columnName As String) As Constraint
            Return New Constraint(Me, "AND", columnName)
        End Function

        Friend Function AddCondition(conjunction As String, columnName As String, op As String, value As Object) As SqlQuery
            If conditions.Count = 0 Then conjunction = "WHERE"
            conditions.Add(New Condition With {.Conjunction = conjunction, .Column = columnName, .Operator = op, .Value = value})
            Return Me
        End Function

        Public Function OrderDesc(ParamArray columnNames As String()) As SqlQuery
            For Each c In columnNames
                orders.Add(Qualify(c) & " DESC")
            Next
            Return Me
        End Function

        ''' <summary>The statement as plain text with its values written in as literals, for
        ''' callers that add their own WHERE/ORDER BY text and run it themselves. A TOP n in the
        ''' column list stays as written.</summary>
        Public Function BuildSqlStatement() As String
            Return Build(Nothing)
        End Function

        Public Function ExecuteDataSet() As DataSet
            Dim ds As New DataSet()
            ds.Tables.Add(Run())
            Return ds
        End Function

        Public Function ExecuteReader() As IDataReader
            Dim ps As New Dictionary(Of String, Object)
            Return StandInDatabase.Reader(fromTable.ConnectionString, Build(ps), ps)
        End Function

        Public Function ExecuteAsCollection(Of ListType)() As ListType
            Dim list As ListType = Activator.CreateInstance(Of ListType)()
            DirectCast(CObj(list), IRecordList).Fill(Run())
            Return list
        End Function

        ''' <summary>The first row as a record (not new), or Nothing when there is none.</summary>
        Public Function ExecuteSingle(Of T)() As T
            Dim dt = Run()
            If dt.Rows.Count = 0 Then Return Nothing
            Dim item As T = Activator.CreateInstance(Of T)()
            DirectCast(CObj(item), IRecord).Fill(dt.Rows(0))
            Return item
        End Function

        Private Function Run() As DataTable
            Dim ps As New Dictionary(Of String, Object)
            Return StandInDatabase.Query(fromTable.ConnectionString, Build(ps), ps)
        End Function

        ''' <summary>With parameters: values go as @p0, @p1 ... and a TOP n becomes LIMIT n. Without
        ''' (Nothing): values are literals and TOP stays.</summary>
        Private Function Build(ps As Dictionary(Of String, Object)) As String
            Dim items As New List(Of String)(columns)
            Dim limit As String = ""
            If ps IsNot Nothing AndAlso items.Count > 0 Then
                Dim m = TopPattern.Match(items(0))
                If m.Success Then
                    limit = " LIMIT " & m.Groups(1).Value
                    If m.Groups(2).Value.Trim() = "" Then items.RemoveAt(0) Else items(0) = m.Groups(2).Value
                End If
            End If
            Dim selected As List(Of String) = items.Select(Function(c) Qualify(c)).ToList()
            Dim groups As New List(Of String)
            For Each a In aggregates
                If a.Func = AggregateFunction.GroupBy Then
                    selected.Add(a.Column.QualifiedName & If(a.Alias Is Nothing, "", " AS [" & a.Alias & "]"))
                    groups.Add(a.Column.QualifiedName)
                Else
                    ' Every aggregate except GroupBy is written as MAX over its column, whatever
                    ' function it was given, whereas SubSonic writes the function asked for, such
                    ' as COUNT or SUM.
                    selected.Add("MAX(" & a.Column.QualifiedName & ")" & If(a.Alias Is Nothing, "", " AS [" & a.Alias & "]"))
                End If
            Next
            If selected.Count = 0 Then selected.Add("[" & fromTable.Name & "].*")

            Dim sql As New Text.StringBuilder("SELECT " & String.Join(", ", selected) & " FROM [" & fromTable.Name & "]")
            For Each j In joins
                sql.Append(j)
            Next
            For Each c In conditions
                sql.Append(" " & c.Conjunction & " " & Qualify(c.Column) & " ")
                If c.Operator = "IN" Then
                    Dim marks As New List(Of String)
                    For Each v In DirectCast(c.Value, IEnumerable)
                        marks.Add(Value(v, ps))
                    Next
                    sql.Append("IN (" & String.Join(", ", marks) & ")")
                ElseIf (c.Value Is Nothing OrElse TypeOf c.Value Is DBNull) AndAlso (c.Operator = "=" OrElse c.Operator = "<>") Then
                    sql.Append(If(c.Operator = "=", "IS NULL", "IS NOT NULL"))
                Else
                    sql.Append(c.Operator & " " & Value(c.Value, ps))
                End If
            Next
            If groups.Count > 0 Then sql.Append(" GROUP BY " & String.Join(", ", groups))
            If orders.Count > 0 Then sql.Append(" ORDER BY " & String.Join(", ", orders))
            sql.Append(limit)
            Return sql.ToString()
        End Function

        Private Shared Function Value(v As Object, ps As Dictionary(Of String, Object)) As String
            If ps Is Nothing Then Return DbValues.ToLiteral(v)
            Dim mark As String = "@p" & ps.Count
            ps(mark) = DbValues.ToParameter(v)
            Return mark
        End Function

        ''' <summary>A bare column name of the FROM or a joined table becomes [Table].[Column];
        ''' anything else is used as written.</summary>
        Private Function Qualify(name As String) As String
            If Not IdentifierPattern.IsMatch(name.Trim()) Then Return name
            For Each t In {fromTable}.Concat(joined)
                Dim c = t.GetColumn(name.Trim())
                If c IsNot Nothing Then Return c.QualifiedName
            Next
            Return name
        End Function
    End Class

    Public Class [Select]
        Inherits SqlQuery

        Public Sub New()
        End Sub

        Public Sub New(ParamArray columnNames As String())
            columns.AddRange(columnNames)
        End Sub

        Friend Sub New(aggregateList As Aggregate())
            aggregates.AddRange(aggregateList)
        End Sub
    End Class

    Public Class Constraint
        Private ReadOnly query As SqlQuery
        Private ReadOnly conjunction As String
        Private ReadOnly columnName As String

        Friend Sub New(query As SqlQuery, conjunction As String, columnName As String)
            Me.query = query
            Me.conjunction = conjunction
            Me.columnName = columnName
        End Sub

        Public Function IsEqualTo(value As Object) As SqlQuery
            Return query.AddCondition(conjunction, columnName, "=", value)
        End Function

        Public Function IsNotEqualTo(value As Object) As SqlQuery
            Return query.AddCondition(conjunction, columnName, "<>", value)
        End Function

        Public Function IsLessThanOrEqualTo(value As Object) As SqlQuery
            Return query.AddCondition(conjunction, columnName, "<=", value)
        End Function

        Public Function [Like](value As String) As SqlQuery
            Return query.AddCondition(conjunction, columnName, "LIKE", value)
        End Function

        Public Function NotLike(value As String) As SqlQuery
            Return query.AddCondition(conjunction, columnName, "NOT LIKE", value)
        End Function

        Public Function [In](values As IEnumerable) As SqlQuery
            Return query.AddCondition(conjunction, columnName, "IN", values)
        End Function
    End Class

    Public Class Aggregate
        Public Sub New(column As TableSchema.TableColumn, aggregateFunction As AggregateFunction)
            Me.New(column, Nothing, aggregateFunction)
        End Sub

        Public Sub New(column As TableSchema.TableColumn, [alias] As String, aggregateFunction As AggregateFunction)
            Me.Column = column
            Me.Alias = [alias]
            Func = aggregateFunction
        End Sub

        Friend ReadOnly Property Column As TableSchema.TableColumn
        Friend ReadOnly Property [Alias] As String
        Friend ReadOnly Property Func As AggregateFunction
    End Class

    ''' <summary>The older query object: SELECT SelectList FROM the table [WHERE ...] [ORDER BY ...].</summary>
    Public Class Query
        Private ReadOnly tableName As String
        Private ReadOnly provider As DataProvider
        Private ReadOnly filters As New List(Of String)

        Public Sub New(table As TableSchema.Table)
            tableName = table.Name
            provider = If(table.Provider, DataService.Providers("Inventario"))
        End Sub

        Public Sub New(tableName As String, providerName As String)
            Me.tableName = tableName
            provider = DataService.Providers(providerName)
        End Sub

        Public WriteOnly Property SelectList As String
            Set(value As String)
                columnList = value
            End Set
        End Property
        Private columnList As String

        Public WriteOnly Property OrderBy As OrderBy
            Set(value As OrderBy)
                order = value
            End Set
        End Property
        Private order As OrderBy

        ''' <summary>Adds the expression, as written, to the WHERE clause (joined with AND).</summary>
        Public Function WHERE(expression As String) As Query
            filters.Add(expression)
            Return Me
        End Function

        Public Function ExecuteDataSet() As DataSet
            Dim sql As String = "SELECT " & If(String.IsNullOrEmpty(columnList), "*", columnList) & " FROM [" & tableName & "]"
            If filters.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", filters.Select(Function(f) "(" & f & ")"))
            If order IsNot Nothing Then sql &= " ORDER BY " & order.Text
            Dim ds As New DataSet()
            ds.Tables.Add(StandInDatabase.Query(provider.DefaultConnectionString, sql))
            Return ds
        End Function
    End Class

    Public Class OrderBy
        Friend Text As String

        Public Shared Function Asc(columnName As String) As OrderBy
            Return New OrderBy With {.Text = columnName & " ASC"}
        End Function
    End Class

    Public Class InlineQuery
        Private ReadOnly provider As DataProvider

        Public Sub New(provider As DataProvider)
            Me.provider = provider
        End Sub

        ''' <summary>Runs the statement and returns its rows as records (none of them new).</summary>
        Public Function ExecuteAsCollection(Of ListType)(sql As String) As ListType
            Dim list As ListType = Activator.CreateInstance(Of ListType)()
            DirectCast(CObj(list), IRecordList).Fill(StandInDatabase.Query(provider.DefaultConnectionString, sql))
            Return list
        End Function
    End Class

    Public Class StoredProcedure
        ''' <summary>
        ''' The procedure name, provider and schema are ignored and nothing is kept, whereas
        ''' SubSonic's StoredProcedure builds a command from them.
        ''' </summary>
        Public Sub New(spName As String, provider As DataProvider, schemaName As String)
        End Sub
    End Class

    ''' <summary>
    ''' Update, Insert and Delete are empty here, without SubSonic's members for setting values,
    ''' filtering and executing, so they can be created but never run.
    ''' </summary>
    Public Class Update
    End Class

    Public Class Insert
    End Class

    Public Class Delete
    End Class

    Public Interface ISubSonicRepository
        Function SelectAllColumnsFrom(Of T As {RecordBase(Of T), New})() As [Select]
        Function [Select]() As [Select]
        Function [Select](ParamArray columns As String()) As [Select]
        Function [Select](ParamArray aggregates As Aggregate()) As [Select]
        Function Update(Of T As {RecordBase(Of T), New})() As Update
        Function Insert() As Insert
        Function Delete() As Delete
        Function Query() As InlineQuery
    End Interface

    Public Class SubSonicRepository
        Implements ISubSonicRepository

        Private ReadOnly provider As DataProvider

        Public Sub New(provider As DataProvider)
            Me.provider = provider
        End Sub

        Public Function SelectAllColumnsFrom(Of T As {RecordBase(Of T), New})() As [Select] Implements ISubSonicRepository.SelectAllColumnsFrom
            Dim q As New [Select]()
            q.From(DirectCast(CObj(New T()), IRecord).RecordSchema)
            Return q
        End Function

        Public Function [Select]() As [Select] Implements ISubSonicRepository.Select
            Return New [Select]()
        End Function

        Public Function [Select](ParamArray columns As String()) As [Select] Implements ISubSonicRepository.Select
            Return New [Select](columns)
        End Function

        Public Function [Select](ParamArray aggregates As Aggregate()) As [Select] Implements ISubSonicRepository.Select
            Return New [Select](aggregates)
        End Function

        ''' <summary>
        ''' T is not used and an empty Update comes back, while SubSonic's repository gives an
        ''' update aimed at T's table.
        ''' </summary>
        Public Function Update(Of T As {RecordBase(Of T), New})() As Update Implements ISubSonicRepository.Update
            Return New Update()
        End Function

        Public Function Insert() As Insert Implements ISubSonicRepository.Insert
            Return New Insert()
        End Function

        Public Function Delete() As Delete Implements ISubSonicRepository.Delete
            Return New Delete()
        End Function

        Public Function Query() As InlineQuery Implements ISubSonicRepository.Query
            Return New InlineQuery(provider)
        End Function
    End Class

End Namespace
