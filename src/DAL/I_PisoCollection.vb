' Holds I_Piso records and filters them in memory against the collection's Where conditions;
' Filter removes each item that fails a condition and returns the same list.
Imports SubSonic

Namespace DAL
Public Class I_PisoCollection
    Inherits ActiveList(Of I_Piso, I_PisoCollection)
    Public Function Filter() As I_PisoCollection
        ' Walks backward so that removing an item does not shift the positions still to be
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Piso = Me(i)
            For Each w As Where In wheres
                Dim removeItem As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If prop.CanRead Then
                    Dim columnValue As Object = prop.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also compares runtime types, so an Integer 3 does not
                            ' match a Long 3.
                            If Not Object.Equals(columnValue, w.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
