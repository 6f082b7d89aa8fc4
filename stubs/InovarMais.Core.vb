' Stands in for the company core library (InovarMais.Core, which older callers named MilaLia.Core):
' only the members that the project calls. SQL.X and SQL.Q run on the SQL Server stand-in.
Imports System.ComponentModel
Imports System.Configuration
Imports System.Runtime.CompilerServices
Imports InovarMais.Core.Shared
Imports SqlServerStandIn

Namespace InovarMais.Core.[Shared]

    ''' <summary>
    ''' The databases a statement can go to. Each one's connection string is named after it.
    ''' </summary>
    Public Enum BdItem
        <Description("AZ")>
        AZ = 1
        <Description("Inovar")>
        Inovar = 2
        <Description("Main")>
        Main = 3
        <Description("EduSiga V6")>
        EduSigaV6 = 4
        <Description("Contabilidade Escola")>
        ContabilidadeEscola = 5
        <Description("CIBE")>
        CIBE = 8
    End Enum

End Namespace

Namespace InovarMais.Core

    Public Class SQL

        Public Enum BDs
            BD_Inovar_Apoio
        End Enum

        Public Shared Sub X(bd As BdItem, sql As String, Optional timeoutSeconds As Integer = 0)
            StandInDatabase.Execute(GetConnectionString(bd), sql, Nothing, timeoutSeconds)
        End Sub

        Public Shared Function Q(bd As BdItem, sql As String) As DataTable
            Return StandInDatabase.Query(GetConnectionString(bd), sql)
        End Function

        Public Shared Function Q(bd As BDs, sql As String) As DataTable
            Return StandInDatabase.Query(ConnectionString(bd.ToString()), sql)
        End Function

        ' Callers pass CIBE as the bare number 8, which would convert to BdItem and BDs alike.
        Public Shared Function Q(bd As Integer, sql As String) As DataTable
            Return Q(CType(bd, BdItem), sql)
        End Function

        ''' <summary>
        ''' The caller's connection string named after the database, or "" when there is none.
        ''' </summary>
        Public Shared Function GetConnectionString(bd As BdItem) As String
            Return ConnectionString(bd.ToString())
        End Function

        Private Shared Function ConnectionString(name As String) As String
            Dim setting = ConfigurationManager.ConnectionStrings(name)
            If setting Is Nothing Then Return ""
            Return setting.ConnectionString
        End Function

    End Class

End Namespace

Namespace InovarMais.Core.Extensions

    Public Module StringExt

        <Extension()>
        Public Function FormatWith(format As String, ParamArray args As Object()) As String
            Return String.Format(format, args)
        End Function

        ''' <summary>
        ''' Doubles single quotes, for a value written inside a quoted SQL literal.
        ''' </summary>
        <Extension()>
        Public Function EscapeToSql(value As String) As String
            Return value.Replace("'", "''")
        End Function

    End Module

    Public Module EnumExt

        ''' <summary>
        ''' The member's Description attribute, or its name when it has none.
        ''' </summary>
        <Extension()>
        Public Function GetDescription(value As [Enum]) As String
            Dim field = value.GetType().GetField(value.ToString())
            If field IsNot Nothing Then
                Dim description = CType(Attribute.GetCustomAttribute(field, GetType(DescriptionAttribute)), DescriptionAttribute)
                If description IsNot Nothing Then Return description.Description
            End If
            Return value.ToString()
        End Function

    End Module

    Public Module Dates

        <Extension()>
        Public Function To_yyyymmdd_ZeroPadded(value As DateTime) As String
            Return value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End Function

        <Extension()>
        Public Function To_ddmmyyyyhhmmss(value As DateTime) As String
            Return value.ToString("ddMMyyyyHHmmss", Globalization.CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace

Namespace InovarMais.Core.Extensions.Strings

    ' Callers import this namespace; nothing in it is called.
    Public Module StringHelpers
    End Module

End Namespace

Namespace InovarMais.Core.Extensions.Data

    Public Module DataRows

        ''' <summary>
        ''' The column's value as T, or the default when the column is missing, NULL or not
        ''' convertible to T.
        ''' </summary>
        <Extension()>
        Public Function [Try](Of T)(row As DataRow, column As String, [default] As T) As T
            If Not row.Table.Columns.Contains(column) Then Return [default]
            Return ValueOr(row(column), [default])
        End Function

        ''' <summary>
        ''' The column's value, or Nothing when the column is missing or NULL.
        ''' </summary>
        <Extension()>
        Public Function [Try](row As DataRow, column As String) As Object
            If Not row.Table.Columns.Contains(column) Then Return Nothing
            Dim value = row(column)
            If value Is DBNull.Value Then Return Nothing
            Return value
        End Function

        Friend Function ValueOr(Of T)(value As Object, [default] As T) As T
            If value Is Nothing OrElse value Is DBNull.Value Then Return [default]
            If TypeOf value Is T Then Return DirectCast(value, T)
            Try
                Return DirectCast(Convert.ChangeType(value, GetType(T)), T)
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                Return [default]
            End Try
        End Function

    End Module

    Public Module DataTables

        ''' <summary>
        ''' The first column of the first row as T, or the default when there is none or it is NULL.
        ''' </summary>
        <Extension()>
        Public Function FirstCell(Of T)(table As DataTable, [default] As T) As T
            If table.Rows.Count = 0 OrElse table.Columns.Count = 0 Then Return [default]
            Return ValueOr(table.Rows(0)(0), [default])
        End Function

        <Extension()>
        Public Function Sort(table As DataTable, expr As String) As DataView
            Dim view As New DataView(table)
            view.Sort = expr
            Return view
        End Function

    End Module

End Namespace

Namespace InovarMais.Core.Extensions.Collections

    Public Module Lists

        ''' <summary>
        ''' The distinct values of the named property over the items, in first-seen order.
        ''' </summary>
        Public Function Distinct(Of T, K)(items As IEnumerable(Of T), propertyName As String) As List(Of K)
            Dim prop = GetType(T).GetProperty(propertyName)
            Return items.Select(Function(item) DirectCast(prop.GetValue(item, Nothing), K)).Distinct().ToList()
        End Function

    End Module

    Public Module Dictionaries

        <Extension()>
        Public Function [Try](Of K, V)(dictionary As IDictionary(Of K, V), key As K, [default] As V) As V
            Dim value As V
            If dictionary.TryGetValue(key, value) Then Return value
            Return [default]
        End Function

    End Module

End Namespace
