' Holds I_AnoLog records and prunes the list in place against its stored Where conditions. A
' record is removed when a property fails an Equals test, and the same list is returned.
Imports SubSonic

Namespace DAL
<Serializable()> _
Public Class I_AnoLogCollection
    Inherits ActiveList(Of I_AnoLog, I_AnoLogCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As I_AnoLogCollection

        ' Walking from the last index down keeps Remove from shifting records that have not been
        ' visited yet.
        For i As Integer = Count - 1 To 0 Step -1
            Dim record As I_AnoLog = Item(i)
            For Each w As Where In wheres
                Dim shouldRemove As Boolean = False
                ' Each property is found by the column name of its Where, so each filtered column
                ' needs a property with the same name.
                Dim propInfo As System.Reflection.PropertyInfo = record.[GetType]().GetProperty(w.ColumnName)
                If propInfo.CanRead Then
                    Dim propValue As Object = propInfo.GetValue(record, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(propValue, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If

                If shouldRemove Then
                    Remove(record)
                    Exit For
                End If

            Next
        Next

        Return Me
    End Function
End Class
End Namespace
