' Typed SubSonic ActiveList of _NewModelPersistence records. Filter narrows the already loaded
' list in memory against the clauses held in wheres, removes failing items from this same
' collection and returns it for chaining.
Imports SubSonic

Namespace DAL
	<Serializable()> _
    Public Class _NewModelPersistenceCollection
        Inherits ActiveList(Of _NewModelPersistence, _NewModelPersistenceCollection)
        Public Sub New()
        End Sub

        Public Function Filter() As _NewModelPersistenceCollection
            ' Walks from the end so that removing an item never shifts the indices still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As _NewModelPersistence = Me(i)
                For Each w As Where In wheres
                    Dim bRemove As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                    If prop.CanRead Then
                        Dim thisValue As Object = prop.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Only Equals clauses are evaluated; any other comparison leaves
                                ' the item in place.
                                If Not Object.Equals(thisValue, w.ParameterValue) Then
                                    bRemove = True
                                End If
                                Exit Select
                        End Select
                    End If
                    If bRemove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
