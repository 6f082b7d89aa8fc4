''' <summary>
''' Pads one-character Tipo and Bem codes in I_ClassificacaoInventario with a leading zero, then
''' rebuilds every row's Classificacao from its three parts. Run hands off to the inherited
''' MotherRun, and the overridden ChildRun carries out the update.
''' </summary>
Friend Class ClassificationCodePadding2015004
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return 8
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.004"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 5, 19, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub



    Overrides Sub ChildRun(pkEscola As Integer)
        AtualizaClasssificacoesErradas()
    End Sub

    Public Sub AtualizaClasssificacoesErradas()
        ' The padding has to run before the rebuild below. For example, Classe '105', Tipo '2' and
        ' Bem '7' become '02' and '07', giving '1050207' rather than '10527'.
        Dim sql = "UPDATE I_ClassificacaoInventario SET Tipo='0'+Tipo, ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE LEN(Tipo)=1"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Bem='0'+Bem, ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE LEN(Bem)=1"
        InovarMais.Core.SQL.X(8, sql)
        ' This update has no WHERE clause, so every row is rewritten and stamped as modified,
        ' including rows that were already padded.
        sql = "UPDATE I_ClassificacaoInventario SET Classificacao=Classe+Tipo+Bem, ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA'"
        InovarMais.Core.SQL.X(8, sql)
    End Sub

End Class
