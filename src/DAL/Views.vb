' Holds a single public integer, Value, as a value type.
Namespace DAL
Public Structure Views
    Public Value As Integer
End Structure
End Namespace
