' Holds "Inventario", the provider name used across the data layer.
Imports System
Imports SubSonic
Imports SubSonic.Utilities

Public Structure Databases

    Dim x As Integer
    Public Shared Inventario As String = "Inventario"

End Structure
