' Contract for an update with a creation time, a target BdItem and a Run taking pkEscola.
Imports InovarMais.Core.Shared

Public Interface IUpdateBD

    ReadOnly Property CreatedOn() As DateTime
    ReadOnly Property Database() As BdItem

    Sub Run(ByVal pkEscola As Integer)

End Interface
