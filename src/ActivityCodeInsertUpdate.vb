''' <summary>
''' Makes sure I_Actividade holds a row with activity code '190', inserting it with audit timestamps
''' and author text only when the lookup returns no rows.
''' </summary>
Friend Class ActivityCodeInsertUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.009"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 10, 14, 9, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSQL As String
        Dim tblTemp As DataTable

        'ACTIVIDADE

        strSQL = "SELECT Actividade FROM I_Actividade WHERE Actividade='190'"
        tblTemp = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        ' The check before the insert keeps reruns from adding a second '190' row: a first run
        ' sees zero rows and inserts, and any later run sees one row and skips.
        If tblTemp.Rows.Count = 0 Then
            InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "INSERT INTO I_Actividade (Actividade,CreatedOn,ModifiedOn,CreatedBy,ModifiedBy) VALUES('190',GETDATE(),GETDATE(),'Atualização Inovar','Atualização Inovar') ")
        End If
    End Sub

End Class
