''' <summary>
''' Turns the accounting system's economic classifications into flat rows and reads the
''' balance-sheet accounts.
''' </summary>
Public Class ClassificacoesService


    ''' <summary>
    ''' One flat row per leaf entry: the three classification parts, the full classification code in
    ''' Value and its description, all set by the constructor in parameter order.
    ''' </summary>
    Public Class Classificacao
        Public Property Val1 As String
        Public Property Val2 As String
        Public Property Val3 As String
        Public Property Value As String
        Public Property Descricao As String

        Public Sub New(Val1 As String, Val2 As String, Val3 As String, Value As String, Descricao As String)
            Me.Val1 = Val1
            Me.Val2 = Val2
            Me.Val3 = Val3
            Me.Value = Value
            Me.Descricao = Descricao
        End Sub

    End Class


    ''' <summary>
    ''' Flattens the three-level dictionary (first part, second part, list of entries) into one row
    ''' per leaf entry, in dictionary enumeration order.
    ''' </summary>
    Public Function LoadClassificacoes() As List(Of Classificacao)
        ' Starts empty, so if both years return no classifications the caller gets an empty list
        ' rather than Nothing.
        Dim result As List(Of Classificacao) = New List(Of Classificacao)

        Try
            Dim classificacaoService As ContabilidadeDAL.DAL.ClassificacaoEconomicaService = New ContabilidadeDAL.DAL.ClassificacaoEconomicaService()
            ' Now.Year comes from the local clock, so the year queried follows the machine's date.
            Dim TodasClassificacoes As Dictionary(Of String, Dictionary(Of String, List(Of ContabilidadeDAL.DALDTOs.DTOClassificacaoEconomica))) = classificacaoService.GetClassificacoesEconomicas(1, Now.Year)
            ' If the current year has no classifications, the previous year's are used instead.
            If TodasClassificacoes.Count = 0 Then
                TodasClassificacoes = classificacaoService.GetClassificacoesEconomicas(1, Now.Year - 1)
            End If
            For Each Classificacao1Parte As KeyValuePair(Of String, Dictionary(Of String, List(Of ContabilidadeDAL.DALDTOs.DTOClassificacaoEconomica))) In TodasClassificacoes
                For Each Classificacao2Parte As KeyValuePair(Of String, List(Of ContabilidadeDAL.DALDTOs.DTOClassificacaoEconomica)) In Classificacao1Parte.Value
                    For Each Classificacao3Parte As ContabilidadeDAL.DALDTOs.DTOClassificacaoEconomica In Classificacao2Parte.Value
                        ' Only the leaf DTO's own fields fill the row. The outer dictionary keys
                        ' are used just for grouping, so the row order follows the dictionaries'
                        ' enumeration order.
                        result.Add(New Classificacao(Classificacao3Parte.Classif_1Parte, Classificacao3Parte.Classif_2Parte, Classificacao3Parte.Classif_3Parte, Classificacao3Parte.Classificacao_Economica, Classificacao3Parte.Classif_Descricao))
                    Next
                Next
            Next
        Catch e As Exception
            ' Throw with no argument rethrows the same exception with its original stack trace, so
            ' callers see the data-layer error unchanged.
            Throw

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads the balance-sheet accounts for the current year only. Unlike LoadClassificacoes, there
    ''' is no fallback to the previous year.
    ''' </summary>
    Public Function LoadClassificacoesPatrimoniais() As List(Of ContabilidadeDAL.DALDTOs.DTOContas)
        Dim result As List(Of ContabilidadeDAL.DALDTOs.DTOContas) = New List(Of ContabilidadeDAL.DALDTOs.DTOContas)
        Try
            With New DAL.ContabilidadeService
                ' The initial empty list is replaced by whatever GetContas returns, which is
                ' passed back as is.
                result = .GetContas(1, True, Now.Year)
            End With
        Catch ex As Exception
            Throw

        End Try

        Return result
    End Function

End Class
