' Migration for the CIBE database that adds a Nome column to I_Inventario and fills blank Classe
' and Tipo values in I_ClassificacaoInventario. Run hands control to the base class's MotherRun,
' and ChildRun holds this migration's own steps.
Imports InovarMais.Core

Class Migration2014001
    Inherits CIBEHelper
    Implements IUpdateBD

#Region "Implementacao IUpdate"
    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.CIBE
        End Get
    End Property
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2014, 2, 19, 20, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        MyBase.CriaCampo("Nome", "I_Inventario", DbTypes.DataType.VARCHAR_255, Nothing)
        ' Each blank or null Classe takes the value of the nearest lower-key row whose Classe is
        ' not blank. Keys 1, 2 and 3 holding A, blank, blank all end as A. Rows before the first
        ' non-blank value get NULL.
        SQL.X(InovarMais.Core.Shared.BdItem.CIBE, "update I_ClassificacaoInventario set Classe = (select top 1 classe from I_ClassificacaoInventario where Pk_ClassificacaoInventario < O.Pk_ClassificacaoInventario and isnull(classe, '') <> '' order by Pk_ClassificacaoInventario desc) from I_ClassificacaoInventario O where isnull(classe, '') = ''")
        ' The same fill-down for Tipo, run as its own statement so that each column follows its
        ' own last non-blank value.
        SQL.X(InovarMais.Core.Shared.BdItem.CIBE, "update I_ClassificacaoInventario set Tipo = (select top 1 Tipo from I_ClassificacaoInventario where Pk_ClassificacaoInventario < O.Pk_ClassificacaoInventario and isnull(Tipo, '') <> '' order by Pk_ClassificacaoInventario desc) from I_ClassificacaoInventario O where isnull(Tipo, '') = ''")
    End Sub

    Public Overrides Function Version() As String
        Return "2014.001"
    End Function
End Class
