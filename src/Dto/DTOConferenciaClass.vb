' Two data carriers with no behaviour: one records error text for an inventory item with its
' integer location keys, the other pairs an inventory number with a flag and a description.
' Strings default to empty rather than Nothing.
Namespace Dto
Public Class DTOErrosConferencia

    Public Property Id As Integer
    Public Property AnoCivil As Integer
    Public Property FK_Entidade As Integer
    Public Property FK_Edificio As Integer
    Public Property FK_Piso As Integer
    Public Property FK_Sala As Integer
    Public Property NomeBem As String = ""
    Public Property ErrosObs As String = ""
    Public Property FK_ConferenciaLog As Integer
    Public Property FK_Inventario As Integer
    Public Property NumInventario As Integer

End Class

Public Class DTOVerificadosConf

    Public Property NumInv As Integer
    Public Property Conf As Boolean = False
    Public Property Desc As String = ""

End Class
End Namespace
