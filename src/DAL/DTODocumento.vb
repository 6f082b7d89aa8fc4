' Pairs a document's raw bytes with its name; both are set by the constructor and can later be
' replaced through the properties, with no checks on either.
Namespace DAL
Public Class DTODocumento

    Private _Documento As Byte()
    Private _NomeDocumento As String

    Public Property Documento As Byte()
        Get
            Return _Documento
        End Get
        Set(ByVal value As Byte())
            _Documento = value
        End Set
    End Property

    Public Property NomeDocumento As String
        Get
            Return _NomeDocumento
        End Get
        Set(ByVal value As String)
            _NomeDocumento = value
        End Set
    End Property

    Sub New(Documento() As Byte, Nome As String)
        _Documento = Documento
        _NomeDocumento = Nome
    End Sub

End Class
End Namespace
