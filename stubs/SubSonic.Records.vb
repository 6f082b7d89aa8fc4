' Stands in for the SubSonic 2 ORM (not served), working on the SQLite stand-in for SQL Server
' (SqlServerStandIn.StandInDatabase): records and record collections. Only the members that src/
' calls, plus what they need inside.
Imports System.ComponentModel
Imports SqlServerStandIn

Namespace SubSonic

    ''' <summary>What queries and lists need from any record, whatever its class.</summary>
    Friend Interface IRecord
        ReadOnly Property RecordSchema As TableSchema.Table
        Sub Fill(row As DataRow)
    End Interface

    ''' <summary>What queries need from any record collection.</summary>
    Friend Interface IRecordList
        Sub Fill(table As DataTable)
    End Interface

    <Serializable()>
    Public MustInherit Class RecordBase(Of T As {RecordBase(Of T), New})
        Implements IRecord

        Private Shared _schema As TableSchema.Table
        Private ReadOnly columnValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly dirty As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private _isNew As Boolean = True

        Protected Shared Property BaseSchema As TableSchema.Table
            Get
                Return _schema
            End Get
            Set(value As TableSchema.Table)
                _schema = value
            End Set
        End Property

        Protected Shared ReadOnly Property IsSchemaInitialized As Boolean
            Get
                Return _schema IsNot Nothing
            End Get
        End Property

        Public Property IsNew As Boolean
            Get
                Return _isNew
            End Get
            Set(value As Boolean)
                _isNew = value
            End Set
        End Property

        Public Sub MarkNew()
            _isNew = True
        End Sub

        ''' <summary>Applies each column's DefaultSetting to the columns still without a value.</summary>
        Protected Sub SetDefaults()
            ApplyDefaults(False)
        End Sub

        ''' <summary>Applies each column's DefaultSetting, replacing any value.</summary>
        Protected Sub ForceDefaults()
            ApplyDefaults(True)
        End Sub

        Private Sub ApplyDefaults(force As Boolean)
            If _schema Is Nothing Then Return
            For Each c In _schema.Columns
                If force OrElse Not columnValues.ContainsKey(c.ColumnName) Then
                    Dim v As Object = c.DefaultValue()
                    If v IsNot Nothing Then columnValues(c.ColumnName) = v
                End If
            Next
        End Sub

        Public Sub SetColumnValue(columnName As String, value As Object)
            columnValues(columnName) = value
            dirty.Add(columnName)
        End Sub

        Public Function GetColumnValue(Of CT)(columnName As String) As CT
            Dim v As Object = Nothing
            columnValues.TryGetValue(columnName, v)
            Dim converted As Object = DbValues.ConvertTo(v, GetType(CT))
            If converted Is Nothing Then Return Nothing
            Return DirectCast(converted, CT)
        End Function

        Friend Function Table() As TableSchema.Table
            If _schema Is Nothing Then
                Dim unused As New T()
            End If
            Return _schema
        End Function

        Private ReadOnly Property RecordSchema As TableSchema.Table Implements IRecord.RecordSchema
            Get
                Return Table()
            End Get
        End Property

        ''' <summary>Takes the values of a row read from the table; the record is then not new.</summary>
        Friend Sub Fill(row As DataRow) Implements IRecord.Fill
            columnValues.Clear()
            dirty.Clear()
            For Each c In Table().Columns
                If row.Table.Columns.Contains(c.ColumnName) Then
                    Dim v As Object = row(c.ColumnName)
                    columnValues(c.ColumnName) = If(TypeOf v Is DBNull, Nothing, v)
                End If
            Next
            _isNew = False
        End Sub

        ''' <summary>Loads the first row where the column equals the value; nothing found leaves
        ''' the record as it was.</summary>
        Friend Sub LoadWhere(columnName As String, value As Object)
            Dim tbl = Table()
            Dim col = tbl.GetColumn(columnName)
            Dim name As String = If(col IsNot Nothing, col.ColumnName, columnName)
            Dim ps As New Dictionary(Of String, Object) From {{"@p0", DbValues.ToParameter(value)}}
            Dim dt = StandInDatabase.Query(tbl.ConnectionString, "SELECT * FROM [" & tbl.Name & "] WHERE [" & name & "] = @p0 LIMIT 1", ps)
            If dt.Rows.Count > 0 Then Fill(dt.Rows(0))
        End Sub

        ''' <summary>Inserts a new record (reading back its identity) or updates the changed columns
        ''' of an existing one by its primary key.</summary>
        Friend Sub Persist(userName As String)
            Dim tbl = Table()
            Dim stamp As DateTime = DateTime.Now
            If _isNew Then
                SetAudit(tbl, "CreatedOn", stamp)
                SetAudit(tbl, "CreatedBy", userName)
            End If
            SetAudit(tbl, "ModifiedOn", stamp)
            SetAudit(tbl, "ModifiedBy", userName)
            Dim key = tbl.PrimaryKey
            If _isNew Then
                Dim names As New List(Of String)
                Dim marks As New List(Of String)
                Using connection = StandInDatabase.Open(tbl.ConnectionString)
                    Using command = connection.CreateCommand()
                        For Each c In tbl.Columns
                            If c.AutoIncrement OrElse c.IsReadOnly OrElse Not columnValues.ContainsKey(c.ColumnName) Then Continue For
                            Dim mark As String = "@p" & marks.Count
                            names.Add("[" & c.ColumnName & "]")
                            marks.Add(mark)
                            command.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter(mark, DbValues.ToParameter(columnValues(c.ColumnName))))
                        Next
                        command.CommandText = "INSERT INTO [" & tbl.Name & "] " &
                            If(names.Count = 0, "DEFAULT VALUES", "(" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", marks) & ")")
                        command.ExecuteNonQuery()
                    End Using
                    If key IsNot Nothing AndAlso key.AutoIncrement Then
                        Using command = connection.CreateCommand()
                            command.CommandText = "SELECT last_insert_rowid()"
                            columnValues(key.ColumnName) = DbValues.Convert(command.ExecuteScalar(), key.DataType)
                        End Using
                    End If
                End Using
                _isNew = False
            Else
                Dim sets As New List(Of String)
                Dim ps As New Dictionary(Of String, Object)
                For Each c In tbl.Columns
                    If c Is key OrElse c.AutoIncrement OrElse c.IsReadOnly OrElse Not dirty.Contains(c.ColumnName) Then Continue For
                    Dim mark As String = "@p" & ps.Count
                    sets.Add("[" & c.ColumnName & "] = " & mark)
                    ps(mark) = DbValues.ToParameter(columnValues(c.ColumnName))
                Next
                If sets.Count > 0 Then
                    Dim keyValue As Object = Nothing
                    columnValues.TryGetValue(key.ColumnName, keyValue)
                    ps("@key") = DbValues.ToParameter(keyValue)
                    StandInDatabase.Execute(tbl.ConnectionString, "UPDATE [" & tbl.Name & "] SET " & String.Join(", ", sets) & " WHERE [" & key.ColumnName & "] = @key", ps)
                End If
            End If
            dirty.Clear()
        End Sub

        Private Sub SetAudit(tbl As TableSchema.Table, columnName As String, value As Object)
            Dim c = tbl.GetColumn(columnName)
            If c IsNot Nothing Then SetColumnValue(c.ColumnName, value)
        End Sub
    End Class

    <Serializable()>
    Public MustInherit Class ReadOnlyRecord(Of T As {ReadOnlyRecord(Of T), New})
        Inherits RecordBase(Of T)

        ''' <summary>Loads the row with this primary key; nothing found leaves the record new.</summary>
        Public Sub LoadByKey(keyID As Object)
            LoadWhere(Table().PrimaryKey.ColumnName, keyID)
        End Sub

        ''' <summary>Loads the first row where the column equals the value; nothing found leaves the
        ''' record new.</summary>
        Public Sub LoadByParam(columnName As String, paramValue As Object)
            LoadWhere(columnName, paramValue)
        End Sub
    End Class

    <Serializable()>
    Public MustInherit Class ActiveRecord(Of T As {ReadOnlyRecord(Of T), New})
        Inherits ReadOnlyRecord(Of T)

        Protected Sub New()
        End Sub

        ''' <summary>As Save(""): the audit columns get the time and an empty user name.</summary>
        Public Sub Save()
            Save("")
        End Sub

        ''' <summary>Saves and records the user and time in CreatedBy/CreatedOn (insert) and
        ''' ModifiedBy/ModifiedOn (insert and update), where the table has those columns.</summary>
        Public Sub Save(userName As String)
            Persist(userName)
        End Sub

        Public Shared Function Delete(keyID As Object) As Integer
            Dim tbl = (New T()).Table()
            Return Remove(tbl, tbl.PrimaryKey.ColumnName, keyID)
        End Function

        Public Shared Function Delete(columnName As String, value As Object) As Integer
            Return Remove((New T()).Table(), columnName, value)
        End Function

        ''' <summary>A table with a Deleted column is deleted logically (Deleted = 1); others lose
        ''' the rows.</summary>
        Private Shared Function Remove(tbl As TableSchema.Table, columnName As String, value As Object) As Integer
            Dim ps As New Dictionary(Of String, Object) From {{"@p0", DbValues.ToParameter(value)}}
            Dim filter As String = " WHERE [" & columnName & "] = @p0"
            If tbl.GetColumn("Deleted") IsNot Nothing Then
                Return StandInDatabase.Execute(tbl.ConnectionString, "UPDATE [" & tbl.Name & "] SET [Deleted] = 1" & filter, ps)
            End If
            Return StandInDatabase.Execute(tbl.ConnectionString, "DELETE FROM [" & tbl.Name & "]" & filter, ps)
        End Function
    End Class

    <Serializable()>
    Public Class BindingListEx(Of T)
        Inherits BindingList(Of T)

        Public Function GetList() As List(Of T)
            Return New List(Of T)(Me)
        End Function
    End Class

    <Serializable()>
    Public Class AbstractList(Of ItemType, ListType)
        Inherits BindingListEx(Of ItemType)
        Implements IRecordList

        Protected wheres As New List(Of SubSonic.Where)
        Private ReadOnly orders As New List(Of String)

        ''' <summary>Loads the rows that match the Where calls, in the order of the OrderBy calls.</summary>
        Public Function Load() As ListType
            Dim tbl = DirectCast(CObj(Activator.CreateInstance(Of ItemType)()), IRecord).RecordSchema
            Dim ps As New Dictionary(Of String, Object)
            Dim conditions As New List(Of String)
            For Each w In wheres
                If w.ParameterValue Is Nothing OrElse TypeOf w.ParameterValue Is DBNull Then
                    conditions.Add("[" & w.ColumnName & "] IS NULL")
                Else
                    Dim mark As String = "@p" & ps.Count
                    conditions.Add("[" & w.ColumnName & "] = " & mark)
                    ps(mark) = DbValues.ToParameter(w.ParameterValue)
                End If
            Next
            Dim sql As String = "SELECT * FROM [" & tbl.Name & "]"
            If conditions.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", conditions)
            If orders.Count > 0 Then sql &= " ORDER BY " & String.Join(", ", orders)
            Fill(StandInDatabase.Query(tbl.ConnectionString, sql, ps))
            Return DirectCast(CObj(Me), ListType)
        End Function

        Public Function OrderByAsc(columnName As String) As ListType
            orders.Add("[" & columnName & "] ASC")
            Return DirectCast(CObj(Me), ListType)
        End Function

        Public Function OrderByDesc(columnName As String) As ListType
            orders.Add("[" & columnName & "] DESC")
            Return DirectCast(CObj(Me), ListType)
        End Function

        Public Function Where(columnName As String, value As Object) As ListType
            wheres.Add(New SubSonic.Where(columnName, Comparison.Equals, value))
            Return DirectCast(CObj(Me), ListType)
        End Function

        ''' <summary>Replaces the items with one record per row, none of them new.</summary>
        Friend Sub Fill(table As DataTable) Implements IRecordList.Fill
            Clear()
            For Each row As DataRow In table.Rows
                Dim record As ItemType = Activator.CreateInstance(Of ItemType)()
                DirectCast(CObj(record), IRecord).Fill(row)
                Add(record)
            Next
        End Sub
    End Class

    <Serializable()>
    Public Class ActiveList(Of ItemType As {ActiveRecord(Of ItemType), New}, ListType As {AbstractList(Of ItemType, ListType), New})
        Inherits AbstractList(Of ItemType, ListType)

        Public Sub New()
        End Sub

        Public Sub BatchSave()
            For Each record As ItemType In Me
                record.Save()
            Next
        End Sub
    End Class

    <Serializable()>
    Public Class Where
        Friend Sub New(columnName As String, comparison As Comparison, value As Object)
            Me.ColumnName = columnName
            Me.Comparison = comparison
            ParameterValue = value
        End Sub

        Public ReadOnly Property ColumnName As String
        Public ReadOnly Property Comparison As Comparison
        Public ReadOnly Property ParameterValue As Object
    End Class

End Namespace
