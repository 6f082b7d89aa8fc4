' Holds a list of I_Documento records through SubSonic's ActiveList. Filter reapplies the list's
' where conditions in memory and drops the items that do not match.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    <Serializable()> _
    Public Class I_DocumentoCollection
        Inherits ActiveList(Of I_Documento, I_DocumentoCollection)

        Public Sub New()

        End Sub

        Public Function Filter() As I_DocumentoCollection
            ' Walks backwards so removing an item does not shift indexes still to be visited. Only
            ' Equals comparisons are tested; any other comparison keeps the item.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Documento = Me(i)

                For Each wItem As Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(wItem.ColumnName)

                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)
                        Select Case wItem.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(val, wItem.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If

                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next

            Return Me
        End Function
    End Class
End Namespace
