' Narrows an already loaded list of I_Amortizacao records in memory, walking it from the end so
' that removals leave unvisited indexes intact. An item is dropped as soon as one Equals condition
' fails when compared by boxed value; other comparison kinds never remove anything.
Imports SubSonic

Namespace DAL

'''<summary>
''' Strongly-typed collection for the I_Amortizacao table.
''' </summary>
<Serializable()> _
Public Class I_AmortizacaoCollection
  Inherits ActiveList(Of I_Amortizacao, I_AmortizacaoCollection)

  Public Function Filter() As I_AmortizacaoCollection
    For index As Integer = Me.Count - 1 To 0 Step -1
      Dim item As I_Amortizacao = Me(index)
      For Each column As Where In wheres
        Dim removeItem As Boolean = False
        Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
        If propInfo.CanRead Then
          Dim objectValue As Object = propInfo.GetValue(item, Nothing)
          Select Case column.Comparison
            Case Comparison.Equals
              If Not Object.Equals(objectValue, column.ParameterValue) Then
                removeItem = True
              End If
              Exit Select
          End Select
        End If
        If removeItem Then
          Me.Remove(item)
          Exit For
        End If
      Next
    Next
    Return Me
  End Function

End Class
End Namespace
