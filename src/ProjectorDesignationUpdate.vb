''' <summary>
''' Renames one classification in I_ClassificacaoInventario, the row with class '106', type '03' and
''' item '14', to 'Projectores diversos', stamping the modification time and LogVersao as
''' ModifiedBy.
''' </summary>
Friend Class ProjectorDesignationUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.022"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 5, 29, 14, 15, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Private LogVersao As String = "Atualizacao 2015.022"

    Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSQL As String

        strSQL = "UPDATE I_ClassificacaoInventario SET Designacao='Projectores diversos', ModifiedOn=GETDATE(),ModifiedBy='" & LogVersao & "' "
        ' The codes are at the widths AssetClassificationImportUpdate pads to: three, two and two
        ' characters. If no row matches, the UPDATE changes nothing.
        strSQL &= "WHERE classe='106' AND tipo='03' AND bem='14'"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
    End Sub

End Class
