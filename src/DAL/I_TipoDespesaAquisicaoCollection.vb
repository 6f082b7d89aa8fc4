' Holds a list of I_TipoDespesaAquisicao records through SubSonic's ActiveList and lets its
' accumulated where conditions be reapplied in memory. Items that fail a condition are removed,
' and the same list is returned.
Imports SubSonic.Utilities
Imports System.Reflection
Imports SubSonic

Namespace DAL
<Serializable()> _
Public Class I_TipoDespesaAquisicaoCollection
    Inherits ActiveList(Of I_TipoDespesaAquisicao, I_TipoDespesaAquisicaoCollection)

#Region "Filters"
    Public Function Filter() As I_TipoDespesaAquisicaoCollection
        ' Walks backward so removing item i does not shift any index still to be visited. Each
        ' condition's ColumnName must name a readable property. Only Comparison.Equals conditions
        ' are tested; other comparisons never remove an item.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_TipoDespesaAquisicao = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim p As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If p.CanRead Then
                    Dim val As Object = p.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                If remove Then
                    Me.Remove(item)
                    ' Once the item is removed, the remaining conditions are not checked.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
#End Region

End Class
End Namespace
