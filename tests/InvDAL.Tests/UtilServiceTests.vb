Imports InvDAL.DAL

Public Class UtilServiceTests

    <Fact>
    Public Sub ValidaNIF_AcceptsCheckDigitAndRejectsOthers()
        Assert.True(UtilService.ValidaNIF(123456789))
        Assert.False(UtilService.ValidaNIF(123456780))
        Assert.False(UtilService.ValidaNIF(12345678))
    End Sub

    <Fact>
    Public Sub ConfigIsRead()
        Assert.Equal("Data Source=inventario-tests.db", System.Configuration.ConfigurationManager.ConnectionStrings("Inventario").ConnectionString)
    End Sub

End Class
