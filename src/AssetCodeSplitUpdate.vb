''' <summary>
''' Rewrites three exact ClassificacaoPatrimonial codes in I_Inventario as Inovar update step
''' 2015.015: '429', '42311' and '42312'. Run forwards to the inherited MotherRun, and ChildRun
''' issues one UPDATE per code.
''' </summary>
Friend Class AssetCodeSplitUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.015"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 9, 28, 18, 20, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    ''' <summary>
    ''' None of the target codes ('4299', '4231', '4232') is the source code of another statement
    ''' here. So the three UPDATEs give the same result in any order, and a rerun changes nothing.
    ''' </summary>
    Overrides Sub ChildRun(pkEscola As Integer)
        ' Exact matches only. '42311' becomes '4231' and '42312' becomes '4232'.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_Inventario SET ClassificacaoPatrimonial='4299' WHERE ClassificacaoPatrimonial = '429'")
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_Inventario SET ClassificacaoPatrimonial='4231' WHERE ClassificacaoPatrimonial = '42311'")
        ' Step 2015.016 later turns '4232' into '4231', so after both steps these two codes end up
        ' the same.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_Inventario SET ClassificacaoPatrimonial='4232' WHERE ClassificacaoPatrimonial = '42312'")
    End Sub

End Class
