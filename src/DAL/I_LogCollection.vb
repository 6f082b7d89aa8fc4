Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DAL

	''' <summary>
	''' Strongly-typed collection for the I_Log class.
	''' </summary>
	<Serializable()> _
	Public Class I_LogCollection
		Inherits ActiveList(Of I_Log, I_LogCollection)
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>I_LogCollection</returns>
		Public Function Filter() As I_LogCollection
			' This walks backwards so that removing an item does not shift the indexes of items
			' not yet visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Log = Me(i)
				' An item is removed as soon as one criterion fails, so the criteria combine as
				' AND.
				For Each test As SubSonic.Where In wheres
					Dim shouldRemove As Boolean = False
					
					Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(test.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only Equals criteria are tested; a criterion with any other comparison
						' never removes an item.
						Select Case test.Comparison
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
