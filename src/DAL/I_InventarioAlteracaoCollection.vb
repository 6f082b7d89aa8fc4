' Collection type for I_InventarioAlteracao records, whose Filter removes loaded items that fail
' any Equals condition in the wheres list, walking backwards so removals do not skip items.
Option Strict On
Option Explicit On
Imports SubSonic
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_InventarioAlteracao class.
''' </summary>
<Serializable()> _
Public Class I_InventarioAlteracaoCollection
    Inherits ActiveList(Of I_InventarioAlteracao, I_InventarioAlteracaoCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As I_InventarioAlteracaoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_InventarioAlteracao = Me(i)
            For Each w As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Boxed comparison: the types must match, so an Integer value never
                            ' equals a Long parameter.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' One failed condition is enough, so the rest are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
