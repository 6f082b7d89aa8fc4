''' <summary>
''' Migration for the CIBE database that adds integer columns FK_Edificio to I_Piso, FK_Piso to
''' I_Sala and Fk_Responsavel to I_Inventario, passing Nothing as the last argument of each. Run
''' passes control to the base class's MotherRun, and ChildRun holds the column steps.
''' </summary>
Class Migration2014002
    Inherits CIBEHelper
    Implements IUpdateBD

#Region "Implementacao IUpdate"
    ''' <summary>
    ''' Indica em que Bd correrá o Update
    ''' </summary>
    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.CIBE
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2014.002"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2014, 3, 20, 18, 10, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        MyBase.CriaCampo("FK_Edificio", "I_Piso", DbTypes.DataType.INT, Nothing)
        MyBase.CriaCampo("FK_Piso", "I_Sala", DbTypes.DataType.INT, Nothing)
        MyBase.CriaCampo("Fk_Responsavel", "I_Inventario", DbTypes.DataType.INT, Nothing)
    End Sub

End Class
