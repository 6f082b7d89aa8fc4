' Builds, without running it, a SubSonic call to the irreversible anonymisation stored procedure
' on the Inventario provider.
Imports SubSonic

Namespace DAL
Public Class SPs

    Public Shared Function sp_RGPD_Anonimizador_irreversivel() As StoredProcedure
        Dim sp As StoredProcedure = New StoredProcedure("sp_RGPD_Anonimizador_irreversivel", DataService.GetInstance("Inventario"), "")
        Return sp
    End Function

End Class
End Namespace
