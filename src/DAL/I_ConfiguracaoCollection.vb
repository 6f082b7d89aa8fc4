' Provides the list class for I_Configuracao records. Its Filter walks the loaded items from the
' end, reads each Where condition's column as a property by name, and removes an item at its first
' failed Equals comparison, returning the same list.
Imports System
Imports System.Data
Imports System.Collections.Generic

Imports SubSonic
Imports SubSonic.Utilities
Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_Configuracao class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ConfiguracaoCollection
        Inherits ActiveList(Of I_Configuracao, I_ConfiguracaoCollection)
        Public Sub New()

        End Sub

#Region "Foreign Key Collections"
#End Region


        Public Function Filter() As I_ConfiguracaoCollection
            ' Counting down keeps the remaining indices valid after Remove; conditions other than
            ' Equals never remove an item.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Configuracao = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim unmatched As Boolean = False

                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If Not prop.CanRead Then
                        Continue For
                    End If
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                unmatched = True
                            End If
                    End Select

                    If unmatched Then
                        Me.Remove(item)
                        'exit inner loop
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class

End Namespace
