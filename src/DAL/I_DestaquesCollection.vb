' Strongly-typed SubSonic list of I_Destaques records whose Filter removes, in place, the items
' whose properties fail an Equals condition in the inherited wheres list.
Imports SubSonic
Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_Destaques class.
	''' </summary>
	<Serializable()> _
	Public Class I_DestaquesCollection
		Inherits ActiveList(Of I_Destaques, I_DestaquesCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Walks the list backwards and removes an item on its first mismatching Where. Comparisons
		''' other than Equals never remove anything.
		''' </summary>
		Public Function Filter() As I_DestaquesCollection
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Destaques = Me(i)
				For Each w As Where In wheres
					Dim bRemove As Boolean = False
					Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If prop.CanRead Then
						Dim value As Object = prop.GetValue(item, Nothing)
						Select Case w.Comparison
							Case Comparison.Equals
								If Not Object.Equals(value, w.ParameterValue) Then
									bRemove = True
								End If
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function

	End Class
End Namespace
