' Stores objects as JSON text in table _NewModelPersistence of the EduSigaV6 database, one row per
' string key, and reads them back. Every public call first runs CreateDataStore. On its first
' successful run per process, it creates the table if absent and, when the table is empty, copies
' rows from the older _ModelPressistence table. Save upserts by checking Exists and then calling
' Update or Insert. The dated DeSerializeModel overload returns a model only if its row was
' modified after the given time.
Imports InovarMais.Core.Shared

Public Class ModelPersistence

    Private Const OldDataStoreName As String = "_ModelPressistence"
    Private Const DataStoreName As String = "_NewModelPersistence"
    Private Const PkField As String = "Pk_NewModelPersistence"

    ''' <summary>
    ''' Shared across the process, so CreateDataStore runs its setup queries only until one run
    ''' completes.
    ''' </summary>
    Private Shared DataStoreCreated As Boolean = False

    Private Shared Sub CreateDataStore()
        If Not DataStoreCreated Then
            InovarMais.Core.SQL.X(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith("if not exists (select table_name from information_schema.tables where table_name = '{0}')" &
                                                                                                  "create table dbo.{0} (Pk_NewModelPersistence varchar(100) primary key, Model text, CreatedOn datetime, ModifiedOn datetime)", {DataStoreName}))
            ' The copy below runs only when the new table has no rows, so keys already present are
            ' not copied again.
            Dim dataStoreExistsAndIsPoppulated As Boolean = InovarMais.Core.Extensions.Data.DataTables.FirstCell(Of Integer)(InovarMais.Core.SQL.Q(BdItem.EduSigaV6, "select count(*) from _NewModelPersistence"), 0) > 0
            If Not dataStoreExistsAndIsPoppulated Then
                InovarMais.Core.SQL.X(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith("if exists (select table_name from information_schema.tables where table_name = '{0}')" &
                                                                                                      "insert into {1} (Pk_NewModelPersistence, Model, CreatedOn, ModifiedOn) " &
                                                                                                      "select Pk_ModelPressistence, Model, getdate(), getdate() from {0}", {OldDataStoreName, DataStoreName}))
            End If
            ' Set only after every statement above succeeds, so an exception leaves it False and
            ' the next public call repeats the setup.
            DataStoreCreated = True
        End If
    End Sub

    Public Shared Sub SerializeModel(Of T)(ByVal m As T, ByVal key As String)

        CreateDataStore()

        Dim tmpModelString As String = ServiceStack.Text.StringExtensions.ToJson(m)

        Save(key, tmpModelString)
    End Sub

    ''' <summary>
    ''' A missing key returns Nothing, which for a value type T is its default, such as 0 for
    ''' Integer.
    ''' </summary>
    Public Shared Function DeSerializeModel(Of T)(ByVal key As String) As T

        CreateDataStore()

        If Not Exists(key) Then Return Nothing

        Dim tmpModelString As String = Load(key)

        Return ServiceStack.Text.StringExtensions.FromJson(Of T)(tmpModelString)
    End Function

    ''' <summary>
    ''' Returns the default of T both when the key is missing and when its ModifiedOn is not
    ''' strictly later than fresherThan.
    ''' </summary>
    Public Shared Function DeSerializeModel(Of T)(ByVal key As String, ByVal fresherThan As DateTime) As T

        CreateDataStore()

        If Not IsFresherThan(key, fresherThan) Then Return Nothing

        Dim tmpModelString As String = Load(key)

        Return ServiceStack.Text.StringExtensions.FromJson(Of T)(tmpModelString)
    End Function

    Private Shared Sub Save(ByVal key As String, ByVal value As String)

        CreateDataStore()

        If Exists(key) Then
            Update(key, value)
        Else
            Insert(key, value)
        End If
    End Sub

    ''' <summary>
    ''' Also refreshes ModifiedOn, which IsFresherThan compares against, while CreatedOn keeps its
    ''' insert time.
    ''' </summary>
    Private Const updateQuery As String = "update {0} set Model = '{1}', ModifiedOn = getdate() where {2} = '{3}'"
    Private Shared Sub Update(ByVal key As String, ByVal value As String)
        InovarMais.Core.SQL.X(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith(updateQuery, {DataStoreName, InovarMais.Core.Extensions.StringExt.EscapeToSql(value), PkField, InovarMais.Core.Extensions.StringExt.EscapeToSql(key)}))
    End Sub

    ''' <summary>
    ''' The VALUES list is positional, so it relies on the column order created in CreateDataStore:
    ''' key, Model, CreatedOn, ModifiedOn.
    ''' </summary>
    Private Const insertQuery As String = "insert into {0} values('{1}', '{2}', getdate(), getdate())"
    Private Shared Sub Insert(ByVal key As String, ByVal value As String)
        InovarMais.Core.SQL.X(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith(insertQuery, {DataStoreName, InovarMais.Core.Extensions.StringExt.EscapeToSql(key), InovarMais.Core.Extensions.StringExt.EscapeToSql(value)}))
    End Sub

    Private Const existsQuery As String = "select 1 from {0} where {1} = '{2}'"
    Private Shared Function Exists(ByVal key As String) As Boolean
        Return InovarMais.Core.Extensions.Data.DataTables.FirstCell(Of Integer)(InovarMais.Core.SQL.Q(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith(existsQuery, {DataStoreName, PkField, InovarMais.Core.Extensions.StringExt.EscapeToSql(key)})), 0) > 0
    End Function

    Private Const fresherThanQuery As String = "select 1 from {0} where {1} = '{2}' and ModifiedOn > '{3}'"
    Private Shared Function IsFresherThan(ByVal key As String, ByVal validity As DateTime) As Boolean
        ' The timestamp is formatted with the invariant culture, so the SQL literal does not
        ' depend on the current culture. A row modified exactly at validity does not count as
        ' fresher.
        Return InovarMais.Core.Extensions.Data.DataTables.FirstCell(Of Integer)(InovarMais.Core.SQL.Q(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith(fresherThanQuery, {DataStoreName, PkField, InovarMais.Core.Extensions.StringExt.EscapeToSql(key), validity.ToString("yyyy-MM-ddTHH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture)})), 0) > 0
    End Function

    Private Const loadQuery As String = "select Model from {0} where {1} = '{2}'"
    Private Shared Function Load(ByVal key As String) As String
        ' Reads the Model column of the key's row, with "" passed as the fallback. Both
        ' DeSerializeModel overloads check Exists or IsFresherThan before calling this.
        Return InovarMais.Core.Extensions.Data.DataTables.FirstCell(Of String)(InovarMais.Core.SQL.Q(BdItem.EduSigaV6, ServiceStack.Text.StringExtensions.FormatWith(loadQuery, {DataStoreName, PkField, InovarMais.Core.Extensions.StringExt.EscapeToSql(key)})), "")
    End Function
End Class
