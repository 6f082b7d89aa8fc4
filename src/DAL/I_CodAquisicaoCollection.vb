' Holds I_CodAquisicao records loaded through its ActiveList base and adds Filter, which prunes
' the list in place. Filter walks the items from last to first, reads each where condition's
' column as a property by reflection, and removes any item whose value is not Object.Equals to the
' condition's parameter. Only Equals conditions can remove an item.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DAL
#Region "Collection and Table Struct"
'<summary>
'ColleCtion of I_CodAquisicao
'</summary>
<Serializable()>
Public Class I_CodAquisicaoCollection
    Inherits ActiveList(Of I_CodAquisicao, I_CodAquisicaoCollection)
    Public Sub New()
    
    End Sub 
    
    
    Public Function Filter() As I_CodAquisicaoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_CodAquisicao = Me(i)
            For Each whereItem As Where In wheres
                Dim shouldRemove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereItem.ColumnName)
                If (prop.CanRead) Then
                    Dim val = prop.GetValue(item, Nothing)
                    Select Case whereItem.Comparison
                    Case Comparison.Equals
                        shouldRemove = Not Object.Equals(val, whereItem.ParameterValue)
                        Exit Select
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    Exit For 'exit the where loop
                End If
            Next
        Next
        Return Me
    End Function
End Class

#End Region

End Namespace
