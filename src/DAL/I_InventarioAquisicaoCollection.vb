' Strongly typed list of I_InventarioAquisicao records that can prune, in place, the items failing
' its equality conditions.
Imports System
Imports System.Collections.Generic
Imports SubSonic
Imports System.Reflection
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_InventarioAquisicao class.
''' </summary>
<Serializable()> _
Public Class I_InventarioAquisicaoCollection
    Inherits ActiveList(Of I_InventarioAquisicao, I_InventarioAquisicaoCollection)
    
    Public Sub New()
    End Sub
    
    Public Function Filter() As I_InventarioAquisicaoCollection
        ' Walks backwards so removing an item does not shift the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As InvDAL.DAL.I_InventarioAquisicao = Me(i)
            For Each Where As SubSonic.Where In wheres
                
                Dim remove As Boolean = False
                ' Each condition's column name is looked up by reflection as a property of the
                ' item.
                Dim p As PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If p.CanRead Then
                    Dim value As Object = p.GetValue(item, Nothing)
                    ' Only Equals conditions can remove an item; other comparison kinds keep it.
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, Where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' One failed condition is enough, so the remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

 ' End of Namespace
End Namespace
