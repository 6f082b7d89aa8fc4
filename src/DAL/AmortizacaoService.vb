' Fetches an inventory item's amortization, write-off (abate), acquisition and change records, and
' the documents attached to them, through SubSonic ActiveRecord constructors and query builders. A
' document is tied to an inventory sub-part by two columns: SubParteInventario holds a kind string
' ("Alteracao", "Abate" or "Aquisicao") and Fk_SubParteInventario holds that sub-part record's
' key. The document lookups first load the sub-part records for the inventory, take their keys,
' then query I_Documento with both conditions. The methods share no state and can be called in any
' order.
Namespace DAL
Public Class AmortizacaoService


    ''' <summary>
    ''' Loads the amortization row whose Fk_Iventario column equals the given inventory key, using
    ''' the column-and-value constructor.
    ''' </summary>
    Public Function CarregaAmortizacaoDoInventario(Pk_Inventario As Integer) As I_AmortizacaoInventario

        Dim AmortizacaoInventario As I_AmortizacaoInventario = New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)

        Return AmortizacaoInventario

    End Function

    Public Function CarregaAbateDoInventario(Pk_Inventario As Integer) As I_InventarioAbate

        Dim AbateInventario As I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)

        Return AbateInventario

    End Function

    ''' <summary>
    ''' Loads by primary key, so Fk_Cod must be the key of I_CodAlteracao itself.
    ''' </summary>
    Public Function CarregaCodAlteracao(Fk_Cod As Integer) As I_CodAlteracao
        Dim Alteracao As I_CodAlteracao = New I_CodAlteracao(Fk_Cod)
        Return Alteracao
    End Function

    Public Function CarregaCodAbate(Fk_Cod As Integer) As I_CodAbate
        Dim Abate As I_CodAbate = New I_CodAbate(Fk_Cod)

        Return Abate
    End Function

    Public Function CarregaDocumentosDoInventarioDoAno(Pk_Inventario As Integer, Ano As Integer) As I_DocumentoCollection

        ' Loads every change of the inventory and filters them by year in memory, not in the
        ' query.
        Dim AlteracoesInventario As I_InventarioAlteracaoCollection = New I_InventarioAlteracaoCollection().Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario).Load()

        Dim AlteracoesDoAno As List(Of Integer) = New List(Of Integer)

        For Each Alteracao As I_InventarioAlteracao In AlteracoesInventario
            ' Example: changes with keys 5 (dated in 2019) and 8 (dated in 2020) and Ano = 2020
            ' leave only key 8 in the list.
            If Alteracao.Data.Year = Ano Then
                AlteracoesDoAno.Add(Alteracao.Pk_InventarioAlteracao)
            End If
        Next

        Dim DocumentosCollection As I_DocumentoCollection = DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.Fk_SubParteInventario).In(AlteracoesDoAno).And(I_Documento.Columns.SubParteInventario).IsEqualTo("Alteracao").ExecuteAsCollection(Of I_DocumentoCollection)()

        Return DocumentosCollection
    End Function

    Public Function CarregaDocumentoDoInventarioDaData(Pk_Inventario As Integer, Data As Date) As I_DocumentoCollection

        Dim DocumentoInventarioDaData As I_DocumentoCollection

        Dim Fk_SubParte As Integer = 0

        Dim AlteracoesInventario As I_InventarioAlteracaoCollection = New I_InventarioAlteracaoCollection().Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario).Load()

        For Each Alteracao As I_InventarioAlteracao In AlteracoesInventario
            ' Equality compares the full date and time; if several changes match, the last one
            ' iterated wins, and if none match, Fk_SubParte stays 0 and the query below filters on
            ' key 0.
            If Alteracao.Data = Data Then
                Fk_SubParte = Alteracao.Pk_InventarioAlteracao
            End If
        Next

        DocumentoInventarioDaData = DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.SubParteInventario).IsEqualTo("Alteracao").And(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Fk_SubParte).ExecuteAsCollection(Of I_DocumentoCollection)()

        Return DocumentoInventarioDaData

    End Function

    Public Function CarregaDocumentoDoInventarioDoAbate(Pk_Inventario As Integer) As I_Documento

        Dim DocumentoAbate As I_Documento

        ' Takes the write-off row for the inventory so its key can be matched against
        ' Fk_SubParteInventario with kind "Abate".
        Dim AbateInventario As I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)

        DocumentoAbate = DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.SubParteInventario).IsEqualTo("Abate").And(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(AbateInventario.Pk_InventarioAbate).ExecuteSingle(Of I_Documento)()

        Return DocumentoAbate

    End Function

    Public Function CarregaDocumentoAquisicao(Pk_Inventario As Integer) As I_Documento

        Dim AquisicaoInventario As I_InventarioAquisicao = New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)

        Dim Documento As I_Documento = DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.SubParteInventario).IsEqualTo("Aquisicao").And(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(AquisicaoInventario.Pk_InventarioAquisicao).ExecuteSingle(Of I_Documento)()

        Return Documento

    End Function


End Class
End Namespace
