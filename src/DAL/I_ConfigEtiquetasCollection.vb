' Prunes the loaded list in memory, reading each item's column values by reflection and removing
' items that fail an equality where condition.
Namespace DAL
'''<summary>
''' The Active List - House of business logic for the I_ConfigEtiquetas table.
'''</summary>
<System.Serializable()> _
Public Class I_ConfigEtiquetasCollection
    Inherits SubSonic.ActiveList(Of I_ConfigEtiquetas, I_ConfigEtiquetasCollection)

    Public Function Filter() As I_ConfigEtiquetasCollection
        ' Walks backwards so that removals never shift the indexes still to visit.
        For index As Integer = Count - 1 To 0 Step -1
            Dim item As I_ConfigEtiquetas = Me(index)
            For Each condition As SubSonic.Where In wheres
                Dim remove As Boolean
                Dim prop As System.Reflection.PropertyInfo
                remove = False
                prop = item.GetType().GetProperty(condition.ColumnName)
                If prop.CanRead Then
                    Dim value As Object = prop.GetValue(item, Nothing)
                    ' Only equality conditions can remove an item; any other comparison leaves it
                    ' in place.
                    Select Case condition.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, condition.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Skips the remaining conditions once the item is removed.
                    Exit For
                End If
            Next
        Next
        ' Returns this same instance, now shortened, rather than a new collection.
        Return Me
    End Function
End Class

End Namespace
