' Holds a list of I_ConferenciasLog records and can prune it in memory against the where
' conditions already stored on the list.
Imports SubSonic
Imports System.Collections.Generic
Imports SubSonic.Utilities
Imports System.Reflection

Namespace DAL

<Serializable()> _
Public Class I_ConferenciasLogCollection
    Inherits ActiveList(Of I_ConferenciasLog, I_ConferenciasLogCollection)
    Public Sub New()
    End Sub

	''' <summary>
	''' Filters an existing collection based on the set criteria. This is an in-memory filter
	''' </summary>
	''' <returns>I_ConferenciasLogCollection</returns>
	Public Function Filter() As I_ConferenciasLogCollection
		' Walks backwards so that removing an item does not shift items not yet visited.
		For i As Integer = Me.Count - 1 To 0 Step -1
			Dim item As I_ConferenciasLog = Me(i)

			For Each search As SubSonic.Where In Me.wheres
				Dim shouldRemove As Boolean = False

				Dim prop As PropertyInfo = item.GetType().GetProperty(search.ColumnName)
				If prop.CanRead Then
					Dim val As Object = prop.GetValue(item, Nothing)
					
					' Only Equals comparisons can remove an item; any other comparison leaves it
					' in place.
					Select Case search.Comparison
						Case SubSonic.Comparison.Equals
							If Not Object.Equals(val, search.ParameterValue) Then
								shouldRemove = True
							End If
							Exit Select
						Case Else
							Exit Select
					End Select
				End If

				If shouldRemove Then
					Me.Remove(item)
					' One failing condition is enough to drop the item, so its remaining
					' conditions are skipped.
					Exit For
				End If
			Next
		Next
		' Returns this same pruned instance, not a copy.
		Return Me
	End Function
End Class

End Namespace
