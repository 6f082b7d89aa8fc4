' Defines a list of I_InventarioVidaUtil records that filters itself in memory against the
' collection's where clauses, reading each named property through reflection.
Imports SubSonic

Namespace DAL
''' <summary>
''' Collection class is generated simply to allow immediate
''' filtering with no need to create .NET 2.0 inline delegates
''' associated with List(Of T) Find() method
''' </summary>
<Serializable()> _
Public Class I_InventarioVidaUtilCollection
    Inherits ActiveList(Of I_InventarioVidaUtil, I_InventarioVidaUtilCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As I_InventarioVidaUtilCollection

        ' Walks backward so that removals do not shift the indexes still to be visited. An item is
        ' dropped at its first failing clause. Only Equals comparisons are evaluated; clauses with
        ' any other comparison never remove an item.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_InventarioVidaUtil = Me(i)

            For Each whereClause As Where In wheres
                Dim shouldRemove As Boolean = False
                Dim pi = item.GetType().GetProperty(whereClause.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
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
