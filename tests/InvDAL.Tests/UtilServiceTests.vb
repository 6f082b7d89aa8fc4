Imports InvDAL.DAL

''' <summary>J33: UtilService's helpers that need no database.</summary>
Public Class UtilServiceHelperTests

    ''' <summary>
    ''' The school year starts in September, so the rows run 9 to 12 and then 1 to 8, each name
    ''' matching NomeDoMes and mapping back through NumeroDoMes.
    ''' </summary>
    <Fact>
    Public Sub J33_MesesLectivos_RunSeptemberToAugustWithTheNamesOfNomeDoMes()
        Dim meses = New UtilService().DaTabelaMesesLectivos()

        Assert.Equal({9, 10, 11, 12, 1, 2, 3, 4, 5, 6, 7, 8}, meses.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("PK_Mes"))).ToArray())
        For Each r As DataRow In meses.Rows
            Assert.Equal(UtilService.NomeDoMes(CInt(r("PK_Mes"))), CStr(r("Mes")))
            Assert.Equal(CInt(r("PK_Mes")), UtilService.NumeroDoMes(CStr(r("Mes"))))
        Next
        ' Row 6 is March, the seventh month in the sequence 9, 10, 11, 12, 1, 2, 3.
        Assert.Equal("Mar", meses.Rows(6)("MesReduzido"))
        ' Accepted, so the caller does not see twelve pending inserts.
        Assert.Null(meses.GetChanges())
    End Sub

    <Fact>
    Public Sub ValidaNIF_NeedsNineDigitsAndTheWeightedCheckDigit()
        Assert.True(UtilService.ValidaNIF(123456789))
        ' This differs from the valid number only in its last digit, so the check digit itself is
        ' tested.
        Assert.False(UtilService.ValidaNIF(123456780))
        ' 5 * 2 = 10, and a remainder of 10 asks for a check digit of 0.
        Assert.True(UtilService.ValidaNIF(500000000))
        Assert.False(UtilService.ValidaNIF(500000001))
        ' Eight digits fail on length, whatever the check digit.
        Assert.False(UtilService.ValidaNIF(12345678))
    End Sub

    <Fact>
    Public Sub CalculaIdade_CountsOnlyBirthdaysAlreadyReached()
        Dim util As New UtilService()
        Dim nascimento As New Date(2000, 5, 15)

        ' With a birthday on 15 May, the day before gives 9 and the day itself gives 10, since an
        ' age counts only birthdays already reached.
        Assert.Equal(9, util.CalculaIdade(nascimento, New Date(2010, 5, 14)))
        Assert.Equal(10, util.CalculaIdade(nascimento, New Date(2010, 5, 15)))
        ' An earlier month gives 9 and a later month gives 10, even when the day in that month (1)
        ' is below 15.
        Assert.Equal(9, util.CalculaIdade(nascimento, New Date(2010, 4, 30)))
        Assert.Equal(10, util.CalculaIdade(nascimento, New Date(2010, 6, 1)))
        ' Before birth the year difference is -1, and 31 December is past 15 May, so nothing more
        ' is taken off.
        Assert.Equal(-1, util.CalculaIdade(nascimento, New Date(1999, 12, 31)))
    End Sub

    <Fact>
    Public Sub NomeDoMesAndNumeroDoMes_RejectWhatIsNotOneOfTheTwelveMonths()
        Assert.Equal("Março", UtilService.NomeDoMes(3))
        Assert.Equal(12, UtilService.NumeroDoMes("Dezembro"))
        Assert.Throws(Of ArgumentException)(Function() UtilService.NomeDoMes(0))
        Assert.Throws(Of ArgumentException)(Function() UtilService.NomeDoMes(13))
        ' Names match only exactly: a name without its accent, or in lower case, is rejected.
        Assert.Throws(Of ArgumentException)(Function() UtilService.NumeroDoMes("Marco"))
        Assert.Throws(Of ArgumentException)(Function() UtilService.NumeroDoMes("janeiro"))
    End Sub

    <Fact>
    Public Sub DaNomeReduzidoAndDaPrimeiroUltimoNome_ShortenANameByWords()
        Dim util As New UtilService()

        Assert.Equal("Maria", util.DaNomeReduzido("Maria"))
        Assert.Equal("Maria Costa", util.DaNomeReduzido("Maria Costa"))
        ' Longer names keep the first, second and last words.
        Assert.Equal("Ana Rita Costa", util.DaNomeReduzido("Ana Rita Silva Costa"))
        ' A second word DE, DA or DO, in any case, is skipped for the third.
        Assert.Equal("Maria Silva Costa", util.DaNomeReduzido("Maria da Silva Costa"))

        ' Only the first and last words remain, and a single word comes back as it is.
        Assert.Equal("Ana", util.DaPrimeiroUltimoNome("Ana"))
        Assert.Equal("Ana Costa", util.DaPrimeiroUltimoNome("Ana Rita Silva Costa"))
    End Sub

    <Fact>
    Public Sub CDateSQL_WritesDayMonthYearZeroPadded()
        Assert.Equal("05-03-2009", UtilService.CDateSQL(New Date(2009, 3, 5)))
        ' The time of day is dropped; only day, month and year are written.
        Assert.Equal("31-12-2009", UtilService.CDateSQL(New Date(2009, 12, 31, 23, 59, 0)))
    End Sub

    <Fact>
    Public Sub VerificaValoresNulos_ReplacesOnlyDBNull()
        Dim util As New UtilService()

        ' The flag picks the replacement: 0 when True, an empty string when False.
        Assert.Equal(0, util.VerificaValoresNulos(DBNull.Value, True))
        Assert.Equal("", util.VerificaValoresNulos(DBNull.Value, False))
        ' Nothing is not DBNull, so it passes through untouched, like any other value.
        Assert.Null(util.VerificaValoresNulos(Nothing, True))
        Assert.Equal("x", util.VerificaValoresNulos("x", True))
    End Sub

    <Fact>
    Public Sub ConstroiVersaoDoPrograma_PadsMinorToThreeDigits()
        Assert.Equal("4.007", UtilService.ConstroiVersaoDoPrograma(4, 7, True))
        ' False leaves out the dot, and padding only sets a minimum, so 1234 stays whole.
        Assert.Equal("4007", UtilService.ConstroiVersaoDoPrograma(4, 7, False))
        Assert.Equal("4.1234", UtilService.ConstroiVersaoDoPrograma(4, 1234, True))
    End Sub

    <Fact>
    Public Sub BuildIN_SkipsEmptyItemsAndAppendsTheExtraValues()
        ' Empty strings are skipped, and the extra values come after the array's items, joined by
        ' a comma and a space.
        Assert.Equal("(1, 3, 9)", UtilService.BuildIN(New Object() {1, "", 3}, "9"))
        Assert.Equal("(1, 3)", UtilService.BuildIN(New Object() {1, "", 3}))
        Assert.Equal("()", UtilService.BuildIN(New Integer() {}))
        Assert.Equal("(9)", UtilService.BuildIN(New Object() {""}, "9"))
    End Sub

    <Fact>
    Public Sub CDouble_ReadsTheCurrentCultureAndGivesZeroForText()
        ' ToString formats in the current culture, so the value reads back whatever the decimal
        ' separator is.
        Assert.Equal(1.5, UtilService.CDouble((1.5).ToString()))
        Assert.Equal(0.0, UtilService.CDouble("abc"))
    End Sub

    <Fact>
    Public Sub SortDataTable_SortsByTheColumnBothWays()
        Dim dt As New DataTable()
        dt.Columns.Add("Valor", GetType(Integer))
        For Each v In {3, 1, 2}
            dt.Rows.Add(v)
        Next

        ' SortDataTable returns a sorted view of the rows, ascending unless the third argument is
        ' False.
        Assert.Equal({1, 2, 3}, UtilService.SortDataTable(dt, "Valor").Cast(Of DataRowView).Select(Function(r) CInt(r("Valor"))).ToArray())
        Assert.Equal({3, 2, 1}, UtilService.SortDataTable(dt, "Valor", False).Cast(Of DataRowView).Select(Function(r) CInt(r("Valor"))).ToArray())
    End Sub

    <Fact>
    Public Sub SQLEscapeString_DoublesQuotesAndTurnsNothingIntoEmpty()
        ' Each single quote is doubled so that the text can sit inside a quoted SQL literal.
        Assert.Equal("O''Brien d''Ávila", UtilService.SQLEscapeString("O'Brien d'Ávila"))
        Assert.Equal("", UtilService.SQLEscapeString(Nothing))
    End Sub

End Class

''' <summary>J34: UtilService with the configuration or the database.</summary>
Public Class UtilServiceDatabaseTests
    Inherits FreshDatabase

    <Fact>
    Public Sub J34_PreencheDSComboBoxes_ListsIdAndTextFilteredAndOrdered()
        For Each nome In {"Sala B", "Sala C", "Arquivo", "Sala A"}
            Dim local As New I_Local()
            local.Designacao = nome
            local.Save()
        Next

        ' The arguments are provider, table, key column, text column, WHERE clause and ORDER BY
        ' column; the filter drops Arquivo.
        Dim ds = New UtilService().PreencheDSComboBoxes("Inventario", "I_Local", "Pk_Local", "Designacao", "Designacao LIKE 'Sala%'", "Designacao")

        Dim linhas = ds.Tables(0).Rows.Cast(Of DataRow)().ToList()
        Assert.Equal(2, ds.Tables(0).Columns.Count)
        Assert.Equal({"Sala A", "Sala B", "Sala C"}, linhas.Select(Function(r) CStr(r("Designacao"))).ToArray())
        ' Keys follow insertion order (Sala B 1, Sala C 2, Arquivo 3, Sala A 4), so after sorting
        ' by name they read 4, 1, 2.
        Assert.Equal({4, 1, 2}, linhas.Select(Function(r) CInt(r("Pk_Local"))).ToArray())
    End Sub

    <Fact>
    Public Sub PreencheDSComboBoxes_WithoutAFilterListsEveryRow()
        For Each nome In {"B", "A"}
            Dim local As New I_Local()
            local.Designacao = nome
            local.Save()
        Next

        Dim ds = New UtilService().PreencheDSComboBoxes("Inventario", "I_Local", "Pk_Local", "Designacao", "", "Designacao")

        Assert.Equal({"A", "B"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Designacao"))).ToArray())
    End Sub

    <Fact>
    Public Sub DaNomeBaseDados_ReadsTheDatabaseSegmentOfTheProvidersConnection()
        Dim util As New UtilService()
        ' The provider is given a connection string with a Database segment for this test.
        SubSonic.DataService.Providers("J34Escola").DefaultConnectionString = "Server=servidor; Database=Escola; User Id=sa"

        Assert.Equal("Escola", util.DaNomeBaseDados("J34Escola"))
        ' The tests' own connection ("Data Source=...") names no database.
        Assert.Equal("", util.DaNomeBaseDados("Inventario"))
    End Sub

    <Fact>
    Public Sub TemProgramContabilidade_TrueOnlyWithTheAccountingDatabase()
        Assert.True(UtilService.TemProgramContabilidade())

        ' The answer depends on this provider's connection string, and emptying it makes the check
        ' False.
        Dim contabilidade = SubSonic.DataService.Providers("BD_Inovar_Apoio")
        Dim original = contabilidade.DefaultConnectionString
        Try
            contabilidade.DefaultConnectionString = ""
            Assert.False(UtilService.TemProgramContabilidade())
        Finally
            ' Restored in Finally so that later tests sharing the provider keep their connection
            ' even if the assert fails.
            contabilidade.DefaultConnectionString = original
        End Try
    End Sub

    ''' <summary>Runs CanEditCredentials in an application domain of its own: under Mono, the first
    ''' use of Membership swaps the configuration system, and the tests' connection strings are lost.</summary>
    Public Class CredentialsProbe
        Inherits MarshalByRefObject
        ''' <summary>
        ''' Inheriting MarshalByRefObject makes this call run inside the other domain, with only the
        ''' Boolean coming back.
        ''' </summary>
        Public Function CanEditCredentials() As Boolean
            Return New UtilService().CanEditCredentials()
        End Function
    End Class

    <Fact>
    Public Sub CanEditCredentials_TrueUnderTheDefaultMembershipProvider()
        ' The new domain gets the current setup information, so it finds the same configuration
        ' file and assemblies.
        Dim domain = AppDomain.CreateDomain("membership", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dim probe = CType(domain.CreateInstanceAndUnwrap(GetType(CredentialsProbe).Assembly.FullName, GetType(CredentialsProbe).FullName), CredentialsProbe)
            ' The tests configure no provider, so the machine's AspNetSqlMembershipProvider answers.
            Assert.True(probe.CanEditCredentials())
        Finally
            ' Unloading discards the domain together with the configuration that Membership
            ' swapped.
            AppDomain.Unload(domain)
        End Try
    End Sub

End Class
