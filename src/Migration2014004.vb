''' <summary>
''' Migration for the CIBE database that adds a VARCHAR_50 column OutroNumInventario to
''' I_Inventario. Run passes control to the base class's MotherRun.
''' </summary>
Class Migration2014004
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
        Return "2014.004"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2014, 9, 8, 18, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The last argument is written as a quoted SQL literal of two single quotes, unlike
        ' sibling migrations that pass Nothing or 0.
        MyBase.CriaCampo("OutroNumInventario", "I_Inventario", DbTypes.DataType.VARCHAR_50, "''")
    End Sub

End Class
