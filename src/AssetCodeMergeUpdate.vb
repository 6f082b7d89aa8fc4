''' <summary>
''' Replaces the ClassificacaoPatrimonial code '429' and its '429 ...' variants with '4299' in
''' I_Inventario, as update step 2015.013 on the Inovar database. The fixed Database, Version and
''' CreatedOn values identify the step. Run forwards to the inherited MotherRun, and ChildRun issues
''' one UPDATE.
''' </summary>
Friend Class AssetCodeMergeUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.013"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 4, 11, 14, 30, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSQL As String

        ' Matches the bare '429' and values that start with '429 ' (with a space). Codes such as
        ' '4291' are left unchanged.
        strSQL = "UPDATE I_Inventario SET ClassificacaoPatrimonial='4299' WHERE ClassificacaoPatrimonial='429' OR ClassificacaoPatrimonial LIKE '429 %'"
        ' The whole value is replaced, so '429 Outros' becomes plain '4299' and the trailing text
        ' is lost.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
    End Sub

End Class
