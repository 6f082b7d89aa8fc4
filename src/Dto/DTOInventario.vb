' Flat inventory-item record filled from a DataRow through the Try extension, with a fallback
' value given for each optional column. It also reads the NomeEdificio, NomePiso and NomeSala
' columns and Fk_CodAbate from I_InventarioAbate, so the row can carry columns from more than one
' table. The parameterless constructor leaves everything at its defaults, and the DataRow
' constructor sets only a subset of the properties.
Imports InovarMais.Core.Extensions.Data
Imports InvDAL.DAL

Namespace Dto

Public Class DTOInventario
    Public Property Pk_Inventario As Integer
    Public Property NumInventario As Integer
    Public Property Classificacao As String
    Public Property Nome As String
    Public Property Fk_Local As Integer

    Public Property Data As DateTime
    Public Property NumRequisicaoOficial As String

    Public Property Comprimento As Double
    Public Property Largura As Double
    Public Property Altura As Double

    Public Property Fk_Fornecedor As Integer
    Public Property RefMarca As String
    Public Property Modelo As String

    Public Property Cor As String
    Public Property Fk_Actividade As Integer


    Public Property FK_Edificio As Integer
    Public Property FK_Piso As Integer
    Public Property FK_Sala As Integer

    Public Property FK_Imagem As Integer

    Public Property Cfuncional As String
    Public Property Observacao As String
    Public Property Ceconomica As String
    Public Property Cpatrimonial As String
    Public Property Fk_ClassificacaoInventario As Integer
    Public Property NomeFornecedor As String
    Public Property NomeLocal As String
    Public Property Localizacao As String
    Public Property NumFactura As String
    Public Property CodAbate As Integer
    Public Property Fk_Responsavel As Integer
    Public Property TemAbate As Boolean
    Public Property ContaSNC As String


    Public Sub New()

    End Sub

    Public Sub New(d As DataRow)

        ' Key and number are read without a fallback and converted with CInt.
        Pk_Inventario = CInt(d.Try(I_Inventario.Columns.Pk_Inventario))
        NumInventario = CInt(d.Try(I_Inventario.Columns.NumInventario))
        Classificacao = d.Try(I_Inventario.Columns.Designacao, "")
        Fk_ClassificacaoInventario = d.Try(I_Inventario.Columns.Fk_ClassificacaoInventario, 0)
        ' A zero classification key blanks the designation, and this runs before the Nome
        ' fallback, so a row with no classification key and no name ends with an empty Nome.
        If Fk_ClassificacaoInventario = 0 Then
            Classificacao = ""
        End If
        Nome = d.Try(I_Inventario.Columns.Nome, "")
        Data = d.Try(I_Inventario.Columns.Data, Date.Now.Date)

        If Nome = "" Then
            Nome = Classificacao
        End If

        FK_Edificio = d.Try(I_Inventario.Columns.FK_Edificio, 0)
        FK_Piso = d.Try(I_Inventario.Columns.FK_Piso, 0)
        FK_Sala = d.Try(I_Inventario.Columns.FK_Sala, 0)

        FK_Imagem = d.Try(I_Inventario.Columns.FK_Imagem, 0)

        ' Joins the three names with " - ". If all three are absent, the result is " -  - " rather
        ' than empty.
        Localizacao = d.Try("NomeEdificio", "") & " - " & d.Try("NomePiso", "") & " - " & d.Try("NomeSala", "")
        CodAbate = d.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0)


    End Sub

End Class
End Namespace
