''' <summary>
''' Adds a FLOAT column, Percentagem, to I_CentroCustos through the base helper CriaCampo, passing
''' "0" as the last argument; Run forwards the school key to MotherRun.
''' </summary>
Friend Class CostCentrePercentageUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.008"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 10, 12, 12, 55, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Percentagem", "I_CentroCustos", "FLOAT", "0")

    End Sub

End Class
