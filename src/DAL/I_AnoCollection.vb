' Filters an I_Ano list in place against its stored Where conditions, dropping each item whose
' property fails an Equals condition, and returns this same list.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel.DataAnnotations
Namespace DAL

	''' <summary>
	''' A class which represents the I_Ano table in the Inventario Database.
	''' </summary>
	<Serializable()> _
	Partial Public Class I_AnoCollection
		Inherits ActiveList(Of I_Ano, I_AnoCollection)
		Public Sub New()
		End Sub
		
		Public Function Filter() As I_AnoCollection
			' Walks from the last index down so that removing an item does not shift the positions
			' of items still to be visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Ano = Me(i)
				For Each w As SubSonic.Where In Me.wheres
					Dim shouldRemove As Boolean = False
					' A ColumnName that matches no public property gives Nothing here, and the
					' CanRead call then throws.
					Dim propInfo As Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
					If propInfo.CanRead Then
						Dim val As Object = propInfo.GetValue(item, Nothing)
						Select Case w.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, w.ParameterValue) Then
									shouldRemove = True
								End If
								Exit Select
						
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
