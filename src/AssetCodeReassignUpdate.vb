''' <summary>
''' Folds ClassificacaoPatrimonial '4232' into '4231' in I_Inventario, as Inovar update step
''' 2015.016. ChildRun does this with one UPDATE, and Run forwards to the inherited MotherRun.
''' </summary>
Friend Class AssetCodeReassignUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.016"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 9, 29, 9, 10, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    ''' <summary>
    ''' Only rows that hold '4232' when this runs are changed, so '42312' rows reach '4231' only if
    ''' step 2015.015 has already rewritten them. A second run matches nothing.
    ''' </summary>
    Overrides Sub ChildRun(pkEscola As Integer)
        ' Folds every '4232' into '4231', including those that step 2015.015 produced from
        ' '42312'.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_Inventario SET ClassificacaoPatrimonial='4231' WHERE ClassificacaoPatrimonial = '4232'")
    End Sub

End Class
