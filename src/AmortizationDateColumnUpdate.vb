''' <summary>
''' Adds the DATETIME column DataAmortizTotal to I_Inventario, with Nothing passed as the default.
''' </summary>
Friend Class AmortizationDateColumnUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.024"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 3, 26, 17, 30, 0)
        End Get
    End Property
    ''' <summary>
    ''' Run is the IUpdateBD entry point and hands pkEscola unchanged to the inherited MotherRun,
    ''' while ChildRun below holds this step's own work.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    ''' <summary>
    ''' Repeats the number returned by Version with an 'Atualizacao' prefix, so the two strings have
    ''' to be changed together.
    ''' </summary>
    Private LogVersao As String = "Atualizacao 2015.024"

    Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("DataAmortizTotal", "I_Inventario", "DATETIME", Nothing)

    End Sub

End Class
