' Declares three operations over configuracaodeAcesso lists: building a profile dictionary from an
' application name, adding a new profile's entries, and combining default and stored entries.
Namespace AcessoMenusAlunos
Public Interface IBDConAcessoMenus

    Function GetUtilizadoresEAcessosMenus(ByVal dcperfis As Dictionary(Of Integer, String), ByVal acessosPorDefeito As List(Of configuracaodeAcesso), ByVal acessosGuardados As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
    Function AddNovoPerfilALista(ByVal nomeperfil As String, ByVal acessosPorDefeito As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
    Function ConstroiDCPerfis(ByVal nomeApp As String) As Dictionary(Of Integer, String)

End Interface
End Namespace
