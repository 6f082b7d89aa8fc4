''' <summary>
''' Adds one VARCHAR(255) column, EPointContab, to I_Configuracao by calling the base helper
''' CriaCampo with Nothing as its last argument; Run forwards the school key to MotherRun.
''' </summary>
Friend Class AccountingEndpointUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.018"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 7, 24, 9, 20, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("EPointContab", "I_Configuracao", "VARCHAR(255)", Nothing)
    End Sub

End Class
