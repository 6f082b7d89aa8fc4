' Adds two shared helpers to the I_AmortizacaoInventario record type, each turning a flat list of
' column values into one saved row. Insert builds a record that the default constructor marks new,
' so Save inserts it and the database fills the auto-increment key. Update builds a record
' carrying a given key and clears IsNew, so the same Save writes over the existing row. Both pass
' the current user's name to Save.
Imports SubSonic

Namespace DAL


    Partial Public Class I_AmortizacaoInventario
        Inherits ActiveRecord(Of I_AmortizacaoInventario)


        Public Shared Sub Insert(ByVal varFk_Iventario As Integer, ByVal varData As Date, ByVal varTipo As String, ByVal varFk_CodAquisicao As Integer, ByVal varValorBruto As Double, ByVal varVidaUtil As Integer, ByVal varTaxa As Double, ByVal varValorAmortizacao As Double, ByVal varValorLiquido As Double)
            Dim item As New I_AmortizacaoInventario()

            item.Fk_Iventario = varFk_Iventario
            item.Data = varData
            item.Tipo = varTipo
            item.Fk_CodAquisicao = varFk_CodAquisicao
            item.ValorBruto = varValorBruto
            item.VidaUtil = varVidaUtil
            item.Taxa = varTaxa
            item.ValorAmortizacao = varValorAmortizacao
            item.ValorLiquido = varValorLiquido

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

        ''' <summary>
        ''' No row is read first, so all nine non-key columns are overwritten with the arguments; a
        ''' caller changing one field must pass the current values of the rest.
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_AmortizacaoInventario As Integer, ByVal varFk_Iventario As Integer, ByVal varData As Date, ByVal varTipo As String, ByVal varFk_CodAquisicao As Integer, ByVal varValorBruto As Double, ByVal varVidaUtil As Integer, ByVal varTaxa As Double, ByVal varValorAmortizacao As Double, ByVal varValorLiquido As Double)
            Dim item As New I_AmortizacaoInventario()

            item.Pk_AmortizacaoInventario = varPk_AmortizacaoInventario
            item.Fk_Iventario = varFk_Iventario
            item.Data = varData
            item.Tipo = varTipo
            item.Fk_CodAquisicao = varFk_CodAquisicao
            item.ValorBruto = varValorBruto
            item.VidaUtil = varVidaUtil
            item.Taxa = varTaxa
            item.ValorAmortizacao = varValorAmortizacao
            item.ValorLiquido = varValorLiquido

            ' A new instance starts marked new, so without this line Save would insert a second
            ' row instead of updating the one with this key.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

    End Class

End Namespace
