' Narrows this list of I_CentroCustos in memory, removing items whose property named by a stored
' where condition fails to match its value.
Namespace DAL
	
	<Serializable()> _
	Public Class I_CentroCustosCollection
		Inherits SubSonic.ActiveList(Of I_CentroCustos, I_CentroCustosCollection)
		
		Public Sub New()
		End Sub
		
		Public Function Filter() As I_CentroCustosCollection
			' Walks backward so that removing an item never shifts the indexes still to be
			' visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_CentroCustos = Me(i)
				For Each test As SubSonic.Where In wheres
					Dim shouldRemove As Boolean = False
					
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(test.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
					
						Select Case test.Comparison
							' Only Equals conditions can remove an item; any other comparison
							' leaves it in place.
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, test.ParameterValue) Then
									shouldRemove = True
								End If
						End Select
					End If
				
					If shouldRemove Then
						Me.Remove(item)
						Exit For
				
					End If
				Next
			Next
			Return Me
		End Function
		
	End Class
End Namespace
