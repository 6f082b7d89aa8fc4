' Typed list of I_CodAbate records with an in-memory Filter. The filter keeps only the items whose
' named property equals the value of every Equals condition stored on the list.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web
Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_CodAbate class.
	''' </summary>
    <Serializable()> _
	Public Class I_CodAbateCollection
        Inherits ActiveList(Of I_CodAbate, I_CodAbateCollection)
		Public Sub New()
		End Sub
	
        Public Overloads Function Filter() As I_CodAbateCollection
            ' Iterates backwards so that removals never skip an unvisited item.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_CodAbate = Me(i)
                For Each w As Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim compareTo As Object = Nothing
                    Dim colValue As Object = Nothing
                    compareTo = w.ParameterValue
                    Dim prop As PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                    If prop.CanRead Then
                        colValue = prop.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case Comparison.Equals
                                ' Only Equals conditions can remove an item; any other comparison
                                ' keeps it.
                                If Not Object.Equals(colValue, compareTo) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' Stops checking conditions once the item is gone, so it is removed at
                        ' most once.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
	
End Namespace
