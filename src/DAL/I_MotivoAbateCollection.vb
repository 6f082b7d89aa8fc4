' Typed list of I_MotivoAbate records. Its Filter removes, in place, each item that fails any
' stored Equals condition and returns the same list.
Option Strict On
Option Explicit On


Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic


Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_MotivoAbate class.
''' </summary>
<Serializable()> _
Public Class I_MotivoAbateCollection
    Inherits ActiveList(Of I_MotivoAbate, I_MotivoAbateCollection)
    Public Sub New()
    End Sub
    
    Public Function Filter() As I_MotivoAbateCollection
		' Walks backward so removing an item does not shift the indexes still to be visited.
		For i As Integer = Me.Count - 1 To 0 Step -1
			Dim item As I_MotivoAbate = Me(i)
			
			  For Each w As Where In wheres
				 Dim remove As Boolean = False
				 ' Looks up the property named by the condition's column. Only Equals comparisons
				 ' can remove an item; any other comparison keeps it.
				 Dim prop As Reflection.PropertyInfo = item.GetType.GetProperty(w.ColumnName)
					If prop.CanRead Then
						Dim val As Object = prop.GetValue(item, Nothing)
						Select Case w.Comparison
							Case Comparison.Equals
								If Not Object.Equals(val, w.ParameterValue) Then
									remove = True
								End If
						End Select

					End If
				If remove Then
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
