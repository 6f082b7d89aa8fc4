''' <summary>
''' Migration for the CIBE database that changes I_Inventario.Designacao to VARCHAR(500). Run passes
''' control to the base class's MotherRun.
''' </summary>
Class Migration2014006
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
        Return "2014.006"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2014, 12, 19, 14, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The third argument is the full SQL type text, size included. Migration 2015.001 later
        ' widens this same column to VARCHAR(1000).
        MyBase.AlterarTamanhoCampoNaTabela("I_Inventario", "Designacao", "VARCHAR(500)")
    End Sub

End Class
