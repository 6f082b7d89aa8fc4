' Holds a typed list of I_Edificio records and can prune it in memory against its own where
' conditions.
Imports SubSonic

Namespace DAL
'''<summary>
''' Strongly-typed collection for the I_Edificio class.
'''</summary>
<Serializable()> _
Public Class I_EdificioCollection
    Inherits ActiveList(Of I_Edificio, I_EdificioCollection)

    Public Function [Filter]() As I_EdificioCollection
        ' Walks backward so removing an item does not shift the indices still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Edificio = Me(i)
            For Each ptWhere As Where In Me.wheres
                Dim found As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(ptWhere.ColumnName)

                If Not pi.CanRead Then
                    Continue For
                End If

                Dim val As Object = pi.GetValue(item, Nothing)
                Select Case ptWhere.Comparison


                    ' Only Equals conditions are checked; any other comparison leaves found False
                    ' and keeps the item, while a condition X = 5 removes an item whose X is 3.
                    Case Comparison.Equals
                        If Not Object.Equals(val, ptWhere.ParameterValue) Then
                            found = True
                        End If
                End Select


                If found Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function
End Class

End Namespace
