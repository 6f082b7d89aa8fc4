' Holds I_ErrosConferenciasLog records as a SubSonic list and trims that list in place against its
' stored where conditions.
Imports SubSonic

Namespace DAL
'''<summary>
''' Strongly-typed collection for the I_ErrosConferenciasLog class.
'''</summary>
<Serializable()> _
Public Class I_ErrosConferenciasLogCollection
    Inherits ActiveList(Of I_ErrosConferenciasLog, I_ErrosConferenciasLogCollection)
    Public Sub New()
    End Sub
    Public Function Filter() As I_ErrosConferenciasLogCollection
        ' Walking down from the last index keeps removals from shifting items not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_ErrosConferenciasLog = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim piInfo As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If piInfo.CanRead Then
                    Dim val As Object = piInfo.GetValue(item, Nothing)
                    ' Only Equals conditions can drop an item; any other comparison keeps it.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If
                If remove Then
                    ' With a condition value of 5, an item reading 4 is dropped, and Exit For
                    ' skips its remaining conditions.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns the same trimmed instance, not a copy.
        Return Me
    End Function
End Class
End Namespace
