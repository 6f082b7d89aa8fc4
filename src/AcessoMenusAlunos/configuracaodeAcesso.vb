' Holds one profile's permission flags for a submenu, together with the parent menu it belongs to,
' and derives three summary permissions from four flags. Visivel needs any one of create, edit,
' delete or read-only. AcessoTotal needs create, edit and delete all set, and ignores read-only.
' Gravar needs create or edit. The constructor fills every property in one call. The properties
' stay writable, so the derived values follow any later change.
Namespace AcessoMenusAlunos
Public Class configuracaodeAcesso
    Public Property IdSubMenu() As Integer
    Public Property DescSubMenu() As String
    Public Property FkMenuPai() As Integer
    Public Property DescMenuPai() As String
    Public Property NomePerfil() As String
    Public Property PCriar() As Boolean
    Public Property PEditar() As Boolean
    Public Property PApagar() As Boolean
    Public Property SoLeitura() As Boolean
    Public Property CodigoMenuSub() As String

    Public ReadOnly Property Visivel() As Boolean
        Get
            If Not PCriar AndAlso Not PApagar AndAlso Not PEditar AndAlso Not SoLeitura Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public ReadOnly Property AcessoTotal() As Boolean
        Get
            ' A single false among the three write flags denies full access. For example, create
            ' and edit set without delete gives AcessoTotal False, while Gravar and Visivel are
            ' True.
            If Not PApagar OrElse Not PEditar OrElse Not PCriar Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public ReadOnly Property Gravar() As Boolean
        Get
            If Not PEditar AndAlso Not PCriar Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The codigosubmenu parameter fills CodigoMenuSub.
    ''' </summary>
    Public Sub New(idsubmenu As Integer, descsubmenu As String, fkmenupai As Integer, descmenupai As String, nomeperfil As String, pcriar As Boolean, peditar As Boolean, _
                   papagar As Boolean, soleitura As Boolean, codigosubmenu As String)
        Me.IdSubMenu = idsubmenu
        Me.DescSubMenu = descsubmenu
        Me.FkMenuPai = fkmenupai
        Me.DescMenuPai = descmenupai
        Me.NomePerfil = nomeperfil
        Me.PCriar = pcriar
        Me.PEditar = peditar
        Me.PApagar = papagar
        Me.SoLeitura = soleitura
        Me.CodigoMenuSub = codigosubmenu
    End Sub
End Class
End Namespace
