''' <summary>
''' Rounds every Valor in I_InventarioAquisicao to two decimals, as update step 2015.020 on the
''' Inovar database. Database, Version and CreatedOn return fixed values that identify the step. Run
''' passes the school key to the inherited MotherRun, and ChildRun holds the single UPDATE.
''' </summary>
Friend Class AcquisitionValueRoundUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.020"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 3, 26, 11, 5, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSQL As String


        ' Rounds every acquisition value to 2 decimals, e.g. 10.456 becomes 10.46. A second run
        ' changes nothing more.
        strSQL = "UPDATE I_InventarioAquisicao SET Valor=ROUND(Valor,2)"
        ' With no WHERE clause every row is affected, and a NULL Valor stays NULL.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
    End Sub


End Class
