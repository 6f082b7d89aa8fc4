''' <summary>
''' Corrects I_ClassificacaoInventario rows with class '113', type '03' and bem '05', as Inovar
''' update step 2015.010. Run forwards to the inherited MotherRun. ChildRun only calls
''' AtualizaClasssificacoesErradas, which holds the single UPDATE and, being Public with no
''' parameters, can also be called on its own.
''' </summary>
Friend Class MisclassifiedAssetsFixUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.010"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 11, 16, 17, 40, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Overrides Sub ChildRun(pkEscola As Integer)
        AtualizaClasssificacoesErradas()
    End Sub

    ''' <summary>
    ''' Moves class 113, type 03 entries from Bem '05' to '99' and rebuilds Classificacao from
    ''' class, type and bem: '113'+'03'+'99' = '1130399'.
    ''' </summary>
    Public Sub AtualizaClasssificacoesErradas()
        Dim strSQL As String

        ' The filter on Bem='05' means a rerun finds no rows. ModifiedOn takes the server time
        ' from GETDATE(), and ModifiedBy gets a fixed marker.
        strSQL = "UPDATE I_ClassificacaoInventario SET Bem='99', Classificacao='1130399', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='113' AND Tipo='03' AND Bem='05'"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
    End Sub

End Class
