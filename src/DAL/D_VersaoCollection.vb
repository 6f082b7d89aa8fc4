' Typed list of D_Versao records whose Filter trims the loaded items in memory, dropping each item
' that fails an Equals condition in the inherited wheres list, matched by reflection to the item's
' property of the same name.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic


' ReSharper disable CheckNamespace
Namespace DAL
' ReSharper restore CheckNamespace
	''' <summary>
''' Strongly-typed collection for the D_Versao class.
''' </summary>
<Serializable()> _
Public Class D_VersaoCollection
    Inherits ActiveList(Of D_Versao, D_VersaoCollection)
    Public Sub New()

    End Sub

    Public Function Filter() As D_VersaoCollection
        ' Walks backwards so removing an item never shifts the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim o As D_Versao = Me(i)
            For Each w As SubSonic.Where In wheres
                Dim removeItem As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(o, Nothing)
                    ' Only Equals is checked; other comparison kinds never remove an item.
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(o)
                    ' One failed condition is enough, so the remaining conditions for this item
                    ' are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
