' Provides the list class for I_Sala records. Its Filter narrows already loaded items in memory,
' reading each condition's column through the same-named property found by reflection.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL

    ''' <summary>
    ''' Strongly-typed collection for the I_Sala class.
    ''' </summary>
    <Serializable()> _
    Public Class I_SalaCollection
        Inherits ActiveList(Of I_Sala, I_SalaCollection)
        Public Sub New()
        End Sub
        
        Public Function Filter() As I_SalaCollection
            ' Iterates backwards so Remove keeps the remaining indexes valid. An item is dropped
            ' as soon as one Equals condition fails, and conditions with any other comparison are
            ' ignored.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Sala = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(val, w.ParameterValue) Then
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
