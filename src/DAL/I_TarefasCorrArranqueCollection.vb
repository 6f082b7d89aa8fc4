' Holds a list of I_TarefasCorrArranque records and can prune it in memory against the list's
' stored where conditions. Reflection reads each record's property named after a condition's
' column. Filter changes this list in place and returns it, so calls can be chained.
Imports System
Imports System.Data
Imports SubSonic
Imports System.Collections.Generic


Namespace DAL

    ''' <summary>
    ''' Strongly-typed collection for the I_TarefasCorrArranque class.
    ''' </summary>
    <Serializable()> _
    Public Class I_TarefasCorrArranqueCollection
        Inherits ActiveList(Of I_TarefasCorrArranque, I_TarefasCorrArranqueCollection)
        Public Sub New()

        End Sub
        Public Function Filter() As I_TarefasCorrArranqueCollection
            ' Walks from the end, so removing an item does not shift the ones still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_TarefasCorrArranque = Me(i)
                For Each varWhere As Where In wheres
                    Dim remove As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(varWhere.ColumnName)
                    If propInfo.CanRead Then
                        Dim val As Object = propInfo.GetValue(item, Nothing)
                        ' Only equality is tested; any other comparison keeps the item.
                        Select Case varWhere.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, varWhere.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    ' One failed condition is enough; leaving the inner loop stops further checks
                    ' on a record already removed.
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class


End Namespace
