''' <summary>
''' Menu groups whose Description attributes give display text, and a contract naming an item's
''' group and descriptive name.
''' </summary>
Public Enum MenusAcesso
    <ComponentModel.Description("Menu Cadastro")> Cadastro
    <ComponentModel.Description("Menu Diversos")> Diversos
End Enum

Public Interface IAcessoConfiguravel
    ReadOnly Property Grupo As MenusAcesso
    ReadOnly Property NomeDescritivo As String
End Interface
