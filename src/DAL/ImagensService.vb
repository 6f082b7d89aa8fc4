' Wraps an image identifier in a new I_Imagem object.
Namespace DAL

Public Class ImagensService

    Public Function GetObjImagem(ByVal idImagem As Integer) As I_Imagem
        Return New I_Imagem(idImagem)
    End Function

End Class

End Namespace
