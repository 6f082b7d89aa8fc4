''' <summary>
''' Migration for the CIBE database that creates the I_Entidade table with a NomeEntidade column. It
''' then adds an integer Fk_Entidade column to both I_Inventario and I_Edificio, passing 0 as the
''' last argument. Run passes control to the base class's MotherRun.
''' </summary>
Class Migration2014003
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
        Return "2014.003"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2014, 6, 23, 14, 20, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim d As New Dictionary(Of String, String)
        d.Add("NomeEntidade", "VARCHAR(250)")
        ' Each dictionary entry maps a column name to its SQL type text. The table is created
        ' before the two columns carrying its name are added.
        CIBEHelper.CriaTabela("I_Entidade", d, "")

        MyBase.CriaCampo("Fk_Entidade", "I_Inventario", DbTypes.DataType.INT, 0)

        MyBase.CriaCampo("Fk_Entidade", "I_Edificio", DbTypes.DataType.INT, 0)
    End Sub

End Class
