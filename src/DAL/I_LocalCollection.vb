' Typed list of I_Local records whose Filter method removes items in memory, keeping only those
' that meet the collection's Equals criteria.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization


Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_Local class.
    ''' </summary>
    <Serializable()> _
    Public Class I_LocalCollection
        Inherits ActiveList(Of I_Local, I_LocalCollection)
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>I_LocalCollection</returns>
        Public Function Filter() As I_LocalCollection
            ' Walks from the last index down so that removing an item never shifts the positions
            ' still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Local = Me(i)
                For Each wh As Where In Me.wheres
                    Dim shouldDelete As Boolean = False
                    Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)

                    If pi.CanRead Then
                        Dim value As Object = pi.GetValue(item, Nothing)
                        ' Only Equals is evaluated: an item is removed at its first mismatch, and
                        ' any other comparison leaves it in place.
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(value, wh.ParameterValue) Then
                                    shouldDelete = True
                                End If
                        End Select
                    End If

                    If shouldDelete Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
End Namespace
