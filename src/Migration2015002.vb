' Migration for the CIBE database that gives each inventory item lacking an amortization record a
' new acquisition record. ChildRun calls VerificaAssociaInventarioAmortizacao, which first loads
' three snapshots: useful life and rate by classification key, existing amortization ids by
' inventory key, and inventory rows with no amortization link. It then walks those rows, looks up
' each one's classification for its life and rate, and saves one I_AmortizacaoInventario per item.
' All reads happen before any insert, so the snapshots never see the records this run creates.
Imports InovarMais.Core.Extensions.Data.DataRows
Imports InovarMais.Core.Extensions.Collections.Dictionaries

Class Migration2015002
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
        Return "2015.002"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 4, 10, 18, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
#End Region

#Region "Amortização"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Me.VerificaAssociaInventarioAmortizacao()
    End Sub

#Region "DevDcClassificações"

    Public Function DevDcClassificacao() As Dictionary(Of Integer, Tuple(Of Integer, Integer, Double))
        Dim sql As String
        Dim dc As New Dictionary(Of Integer, Tuple(Of Integer, Integer, Double))
        sql = "SELECT VidaUtil,TaxaAmortizacao,Pk_ClassificacaoInventario FROM I_ClassificacaoInventario"
        Dim dt As DataTable = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.CIBE, sql)
        Dim pkClassificacao As Integer
        For Each dr As DataRow In dt.Rows
            Dim vidaUtil As Integer
            Dim taxaAmortizacao As Double
            vidaUtil = dr.Try("VidaUtil", 0)
            taxaAmortizacao = dr.Try("TaxaAmortizacao", 0.0)

            pkClassificacao = dr.Try("Pk_ClassificacaoInventario", 0)
            ' Keyed by classification key, with the key repeated as Item1. Dictionary.Add throws
            ' if two rows give the same key, for instance two rows whose key reads as 0.
            dc.Add(pkClassificacao, New Tuple(Of Integer, Integer, Double)(pkClassificacao, vidaUtil, taxaAmortizacao))
        Next
        Return dc
    End Function

#End Region

    ''' <summary>
    ''' Devolve um dicionario com pk Inventario x id Amortizacao
    ''' </summary>
    ''' <returns></returns>
    Public Function DevDcIdsInvAmortizacoes() As Dictionary(Of Integer, Integer)
        Dim sql As String
        Dim dc As New Dictionary(Of Integer, Integer)
        sql = "SELECT Pk_AmortizacaoInventario,Fk_Iventario FROM I_AmortizacaoInventario"
        Dim dt As DataTable = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.CIBE, sql)
        Dim idInvAmortizacao As Integer
        Dim idInventario As Integer
        For Each dr As DataRow In dt.Rows
            idInvAmortizacao = dr.Try("Pk_AmortizacaoInventario", 0)
            idInventario = dr.Try("Fk_Iventario", 0)
            ' Zero inventory keys are dropped, and only the first amortization seen per item is
            ' kept. Rows (10, 5), (11, 5) and (12, 0) give {5: 10}.
            If idInventario = 0 OrElse dc.ContainsKey(idInventario) Then Continue For
            dc.Add(idInventario, idInvAmortizacao)
        Next

        Return dc
    End Function

    Public Sub VerificaAmortizacaoInventario(Pk_Inventario As Integer, Data As DateTime, Fk_ClassificacaoInventario As Integer, VidaUtil As Integer, TaxaAmortizacao As Double, DcIdsAmort As Dictionary(Of Integer, Integer))
        Dim ExisteAmort As Boolean
        ' The dictionary is read here but never updated, so it reflects only the amortizations
        ' that existed when it was loaded.
        ExisteAmort = DcIdsAmort.ContainsKey(Pk_Inventario)
        If Not ExisteAmort Then ''não há fk (Aquisição) na Amortização
            Dim objAmort As New InvDAL.DAL.I_AmortizacaoInventario
            objAmort.Fk_Iventario = Pk_Inventario
            objAmort.Data = Data
            ' Each record is marked as an acquisition and carries the item's own date plus the
            ' classification's life and rate.
            objAmort.Tipo = "Aquisição"
            objAmort.VidaUtil = VidaUtil
            objAmort.Taxa = TaxaAmortizacao
            objAmort.Save()

        End If
    End Sub

    Public Function DevListaInventarioSemAmortizacao() As List(Of Dto.DTOInventario)
        Dim sql As String
        Dim dt As DataTable
        Dim lst As New List(Of Dto.DTOInventario)

        sql = "Select I_Inventario.Pk_Inventario AS PkInv,"
        sql += " I_Inventario.Fk_ClassificacaoInventario,"
        sql += " I_Inventario.Data AS DataAq,"
        sql += " I_AmortizacaoInventario.Fk_Iventario AS FkInv "
        sql += " From I_Inventario"
        ' The left join plus IS NULL keeps only inventory items that no amortization row points
        ' at.
        sql += " Left Outer Join I_AmortizacaoInventario on I_AmortizacaoInventario.Fk_Iventario=I_Inventario.Pk_Inventario"
        sql += " WHERE I_AmortizacaoInventario.Fk_Iventario IS NULL"
        dt = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.CIBE, sql)

        Dim Data As New DateTime(1900, 1, 1)
        Dim PkAmortizacao As Integer
        Dim PkInventario As Integer
        Dim FkClassificacao As Integer
        Dim objInv As Dto.DTOInventario
        For Each dr As DataRow In dt.Rows
            PkAmortizacao = dr.Try("FkInv", 0)
            PkInventario = dr.Try("PkInv", 0)
            ' An item whose date cannot be read gets the same fallback date the variable starts
            ' with.
            Data = dr.Try(Of Date)("DataAq", New Date(1900, 1, 1))
            FkClassificacao = dr.Try("Fk_ClassificacaoInventario", 0)
            objInv = New Dto.DTOInventario
            objInv.Pk_Inventario = PkInventario
            objInv.Data = Data
            objInv.Fk_ClassificacaoInventario = FkClassificacao
            ' The WHERE clause already limits rows to unlinked items; this check also keeps only
            ' those whose FkInv read as 0.
            If PkAmortizacao = 0 Then
                lst.Add(Item:=objInv)
            End If
        Next
        Return lst
    End Function

    Public Sub VerificaAssociaInventarioAmortizacao()
        Dim DcClassificacoes As Dictionary(Of Integer, Tuple(Of Integer, Integer, Double)) = DevDcClassificacao
        Dim DcIdsInvAmort As Dictionary(Of Integer, Integer) = DevDcIdsInvAmortizacoes
        Dim LstdtoInv As List(Of Dto.DTOInventario) = DevListaInventarioSemAmortizacao()
        Dim objClasse As Tuple(Of Integer, Integer, Double)
        Dim taxaAmortizacao As Double
        Dim vidaUtil As Integer
        For Each dtoInv As Dto.DTOInventario In LstdtoInv
            ' An item whose classification key is not in the dictionary gets a zero useful life
            ' and a zero rate instead of being skipped.
            objClasse = DcClassificacoes.Try(dtoInv.Fk_ClassificacaoInventario, Nothing)
            vidaUtil = 0
            taxaAmortizacao = 0.0
            If objClasse IsNot Nothing Then
                vidaUtil = objClasse.Item2
                taxaAmortizacao = objClasse.Item3
            End If
            VerificaAmortizacaoInventario(dtoInv.Pk_Inventario, dtoInv.Data, dtoInv.Fk_ClassificacaoInventario, vidaUtil, taxaAmortizacao, DcIdsInvAmort)
        Next
    End Sub

#End Region

End Class
