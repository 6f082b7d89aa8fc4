' Provides the base for versioned schema updates on the AZ database, plus helpers for tables and
' columns. A subclass supplies Version and ChildRun. MotherRun stores the school key in a shared
' field. It then skips the update if D_Versao already holds that version for the school; otherwise
' it runs ChildRun and records the version. Most helpers check INFORMATION_SCHEMA or sysobjects
' first and return quietly, or return False, when the target is missing or already as wanted, so
' an update can be rerun. Every query runs against bdIt.AZ through SQL.Q or SQL.X.
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Data
Imports bdIt = InovarMais.Core.Shared.BdItem

' This class includes a couple of methods to manipulate the DB schema.
' It registers when a change was last made, for future similar updates.
Friend MustInherit Class CIBEHelper
    ''' <summary>
    ''' This field is shared by all subclasses and is set only by MotherRun, so version lookups made
    ''' before any MotherRun call use 0 as the school key.
    ''' </summary>
    Private Shared _pkEscola As Int32

    ''' <summary>
    ''' Called only by MotherRun, and only when the version is not yet recorded.
    ''' </summary>
    Public MustOverride Sub ChildRun(pkEscola As Int32)
    ''' <summary>
    ''' The text stored in D_Versao, so it must stay stable and differ between subclasses, or an
    ''' update is skipped or repeated.
    ''' </summary>
    Public MustOverride Function Version() As String


    ' The "child" run method; avoids running it again (if it was already run before)
    Public Sub MotherRun(pkEscola As Int32)
        _pkEscola = pkEscola

        ' Set _pkEscola before this check, because the lookup filters by it.
        If VerificaVersaoJaExiste(Version()) Then
            Return
        End If

        ' If ChildRun throws, GravaVersao is not reached, so the version stays unrecorded and the
        ' update runs again next time.
        ChildRun(pkEscola)

        GravaVersao(Version())
    End Sub

    ' The display name of the update, built from its version
    Public Function GetDisplayName() As String
        Return "SCOLAPP CIBE {0}".FormatWith(Version())
    End Function

    ' Escapes a value written inside a quoted SQL string literal
    Private Shared Function SqlLiteral(value As String) As String
        ' Doubles single quotes, e.g. O'Neil becomes O''Neil, so the value stays inside a quoted
        ' literal; it is applied to values compared in WHERE clauses.
        Return Replace(value, "'", "''")
    End Function

#Region "Tabelas"
    Public Shared Function CriaTabela(tabela As String, schema As Dictionary(Of String, DbTypes.DataType), Optional identityName As String = "") As Boolean
        ' Each enum value becomes its Description text, e.g. VARCHAR_50 becomes VARCHAR(50), and
        ' the string overload is then reused.
        Dim mySchema = schema.ToDictionary(Of String, String)(Function(k) k.Key, Function(v) v.Value.GetDescription())

        Return CriaTabela(tabela, mySchema, identityName)
    End Function

    Public Shared Function CriaTabela(tabela As String, schema As Dictionary(Of String, String), Optional identityName As String = "") As Boolean
        ' An existing table yields False and nothing is changed.
        If VerificaExisteTabela(tabela) Then
            Return False
        End If

        ' Adding the default identity column
        If (identityName = "") Then
            ' The name drops everything up to its first underscore, e.g. D_Aluno gives PK_Aluno.
            ' With no underscore, the whole name plus "_" is the prefix, Replace finds nothing,
            ' and Aluno gives PK_Aluno. Replace removes every occurrence of the prefix, not only
            ' the leading one.
            Dim primeiraParte = Split(tabela, "_")(0) & "_"
            identityName = "PK_" & Replace(tabela, primeiraParte, "")
        End If

        Dim query As String = "CREATE TABLE [dbo].[" + tabela + "] (" + identityName + " INT IDENTITY PRIMARY KEY"

        For Each col In schema
            ' Columns appear in the dictionary's enumeration order, and each value is raw SQL type
            ' text.
            query += ", " + col.Key + " " + col.Value

        Next

        ' Every table gets these six audit columns, all nullable.
        query += ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        SQL.X(bdIt.AZ, query)

        Return True
    End Function

    Public Shared Function CriaTabelaTipo(tabela As String, schema As Dictionary(Of String, String), TipoPrimaryKey as String, Optional identityName As String = "") As Boolean
        If VerificaExisteTabela(tabela) Then
            Return False
        End If

        ' Adding the default identity column
        If (identityName = "") Then
            Dim primeiraParte = Split(tabela, "_")(0) & "_"
            identityName = "PK_" & Replace(tabela, primeiraParte, "")
        End If

        ' Same as CriaTabela, but the caller picks the key type, e.g. BIGINT, which must accept
        ' IDENTITY.
        Dim query As String = "CREATE TABLE [dbo].[" + tabela + "] (" + identityName + " " + TipoPrimaryKey & " IDENTITY PRIMARY KEY"

        For Each col In schema
            query += ", " + col.Key + " " + col.Value
        Next

        query += ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        SQL.X(bdIt.AZ, query)

        Return True
    End Function


    Public Shared Function VerificaExisteTabela(table As String) As Boolean
        Dim query As String
        ' Only base tables count, so a view with this name returns False. No schema filter is
        ' applied, so a table in any schema matches.
        query = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = '" & SqlLiteral(table) & "')"

        Return SQL.Q(bdIt.AZ, query).Rows.Count > 0
    End Function



    ''' <summary>
    ''' Does nothing when the source is missing or the target name is taken, so a rerun is harmless.
    ''' </summary>
    Public Sub AlteraNomeTabela(tabela As String, novoNome As String)
        If Not VerificaExisteTabela(tabela) Then
            Return
        End If

        If VerificaExisteTabela(novoNome) Then
            Return
        End If

        SQL.X(bdIt.AZ, "EXEC sp_rename '" & tabela & "', '" & novoNome & "'")
    End Sub

    ' Mark table as "Unused" so I can track when I delete something
    Public Sub EliminaTabela(tabela As String)
        If Not VerificaExisteTabela(tabela) Then
            Return
        End If

        ' The table is kept under a new name rather than dropped, so its data remains; e.g. D_X
        ' becomes D_X_unused, or D_X_unused_ if that already exists, with an underscore added
        ' until a name is free.
        Dim newName As String = tabela & "_unused"

        While (VerificaExisteTabela(newName))
            newName = newName & "_"
        End While

        AlteraNomeTabela(tabela, newName)
    End Sub

#End Region

#Region "Versão"
    Private Shared Sub GravaVersao(versao As String)
        ' This re-check keeps a second row for the same school and version out of D_Versao.
        If VerificaVersaoJaExiste(versao) Then
            Return
        End If

        SQL.X(bdIt.AZ, "INSERT INTO D_Versao (FK_Escola, Versao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & _pkEscola & ", '" & SqlLiteral(versao) & "', GETDATE(), 'SCOLAPP', GETDATE(), 'SCOLAPP')")
    End Sub

    Public Shared Function VerificaVersaoJaExiste(version As String) As Boolean
        Using dtClassesTabela As DataTable = SQL.Q(bdIt.AZ, "SELECT COUNT(Versao) FROM D_Versao WHERE FK_Escola = " & _pkEscola & " AND Versao = '" & SqlLiteral(version) & "'")
            Return (dtClassesTabela.FirstCell(0) > 0)
        End Using

    End Function
#End Region

#Region "Campos das Tabelas"

    Public Sub AlteraNomeCampoNaTabela(tabela As String, campoAntigo As String, campoNovo As String)
        ' Renames only when the old column exists and the new one does not.
        If Not VerificaExisteCampoTabela(tabela, campoAntigo) Then
            Return
        End If

        If VerificaExisteCampoTabela(tabela, campoNovo) Then
            Return
        End If

        SQL.X(bdIt.AZ, "EXEC sp_rename '" & tabela & "." & campoAntigo & "', '" & campoNovo & "', 'COLUMN'")
    End Sub

    Public Function VerificaExisteCampoTabela(nomeTabela As String, campo As String) As Boolean
        ' Tables missing from the base-table check yield False, so view columns are never
        ' reported.
        If Not VerificaExisteTabela(nomeTabela) Then
            Return False
        End If

        Dim query As String = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE (TABLE_NAME = '" & SqlLiteral(nomeTabela) & "') AND (COLUMN_NAME = '" & SqlLiteral(campo) & "')"

        Using tablecolumn As DataTable = SQL.Q(bdIt.AZ, query)
            Return tablecolumn.Rows.Count > 0
        End Using
    End Function


    ' This method creates a new field in a specific table
    Public Function CriaCampo(campo As String, tabela As String, tipo As DbTypes.DataType, Optional defaultValue As Object = Nothing) As Boolean
        Return CriaCampo(campo, tabela, tipo.GetDescription(), defaultValue)
    End Function

    Public Function CriaCampo(campo As String, tabela As String, tipo As String, Optional defaultValue As Object = Nothing) As Boolean
        If Not VerificaExisteTabela(tabela) Then
            Return False
        End If

        If VerificaExisteCampoTabela(tabela, campo) Then
            Return False
        End If

        ' Each new column is added with the type exactly as given.
        SQL.X(bdIt.AZ, "ALTER TABLE " & tabela & " ADD " & campo & " " & tipo)


        If defaultValue Is Nothing Then
            Return True
        End If

        ' The default is not a constraint. Existing NULL rows are backfilled once, with a 120
        ' timeout, and later inserts are not filled. The value is inserted as its text, so 0 gives
        ' SET Campo = 0, while a string default must carry its own quotes.
        Dim sqlValues As String = "UPDATE {0} SET {1} = {2} WHERE {1} IS NULL"

        SQL.X(bdIt.AZ, sqlValues.FormatWith(tabela, campo, defaultValue), 120)


        Return True
    End Function

    Public Sub AlterarTamanhoCampoNaTabela(nomeTabela As String, nomeCampo As String, tamanho As String)
        If Not VerificaExisteCampoTabela(nomeTabela, nomeCampo) Then
            Return
        End If

        ' Compared against DaTipoColuna, e.g. "varchar(100)" matches an existing VARCHAR(100) and
        ' is skipped; spacing must match exactly.
        If DaTipoColuna(nomeTabela, nomeCampo) = tamanho.ToUpper Then
            Return
        End If

        Dim query As String = "ALTER TABLE " & nomeTabela & " ALTER COLUMN " & nomeCampo & " " & tamanho
        SQL.X(bdIt.AZ, query, 60)

    End Sub

    Public Function DaTipoColuna(tabela As String, coluna As String) As String
        If Not VerificaExisteCampoTabela(tabela, coluna) Then
            Return ""
        End If

        ' For MAX columns SQL Server reports the length as -1, so the result reads VARCHAR(-1).
        Dim sqlTable As String = "SELECT data_type 'Tipo', character_maximum_length 'Maximum Length' FROM information_schema.columns WHERE table_name = '" & SqlLiteral(tabela) & "' AND column_name = '" & SqlLiteral(coluna) & "'"

        Using tableStructure As DataTable = SQL.Q(bdIt.AZ, sqlTable)
            If tableStructure.Rows.Count = 0 Then
                Return ""
            End If

            With tableStructure.Rows(0)
                Dim size As String = .Try("Tipo")
                ' Types without a length, such as INT or DATETIME, return just the type name.
                If .Item("Maximum Length") IsNot DBNull.Value Then
                    size &= "(" & .Try("Maximum Length") & ")"
                End If

                Return size.ToUpper
            End With
        End Using

    End Function

    Public Sub EliminaCampo(campo As String, tabela As String)
        If Not VerificaExisteCampoTabela(tabela, campo) Then
            Return
        End If

        ' Unlike EliminaTabela, this really drops the column and its data.
        SQL.X(bdIt.AZ, "ALTER TABLE " & tabela & " DROP COLUMN " & campo)
    End Sub


    Public Sub AlteraSeedTabela(tabela As String, campo As String, seed As Int32)
        ' Reseeds only when no row already has a value at or above seed; e.g. with ids up to 500
        ' and seed 1000 it reseeds, but any id of 1000 or more skips it.
        Using tableStructure As DataTable = SQL.Q(bdIt.AZ, "SELECT " & campo & " FROM " & tabela & " WHERE " & campo & " >= " & seed)
            If tableStructure.Rows.Count > 0 Then
                Return
            End If
        End Using

        SQL.X(bdIt.AZ, "dbcc checkident(" & tabela & ", reseed, " & seed & ")")
    End Sub

    Public Sub RemoveConstrainDoCampo(tabela As String, primeiras5LetrasDoCampo As String)
        Dim query As String = "declare @name nvarchar(32), @sql nvarchar(1000)"
        query &= " select @name = O.name"
        query &= " from sysobjects AS O"
        query &= " left join sysobjects AS T"
        query &= " on O.parent_obj = T.id"
        query &= " where isnull(objectproperty(O.id,'IsMSShipped'),1) = 0"
        query &= " and O.name not like '%dtproper%'"
        query &= " and O.name not like 'dt[_]%'"
        query &= " and T.name = '" & tabela & "'"
        ' In LIKE, an underscore matches any single character, so these patterns are looser than
        ' their literal text.
        query &= " and O.name like 'DF_%'"
        query &= " and O.name like '%_" & primeiras5LetrasDoCampo & "%'"

        query &= " if not @name is null"
        query &= " begin"
        ' Only the single name left in @name is dropped per call; nothing happens when there is no
        ' match.
        query &= " select @sql = 'ALTER TABLE [" & tabela & "] DROP CONSTRAINT [' + @name + ']'"
        query &= " execute sp_executesql @sql"
        query &= " End"

        SQL.X(bdIt.AZ, query)

    End Sub

    Public Function BuildIN(values As IEnumerable(Of Int32), Optional valuesToInclude As String = "-1") As String
        ' E.g. values {3, 7} give "(-1, 3, 7)" and no values give "(-1)", so the IN list is never
        ' empty.
        Dim ids As String = String.Join(", ", values)

        If ids <> "" Then
            ids = ", " & ids
        End If

        Return "(" & valuesToInclude & ids & ")"
    End Function

    Public Sub AlterarSchema(table As String)
        Dim schema As String = GetSchema(table)
        If schema = "" Then
            Return
        End If

        ' Any failure is swallowed, so the caller gets no sign of whether the owner changed.
        Try
            ' forma de mudar o owner de uma tabela usando sp_changeobjectowner
            SQL.X(bdIt.AZ, "EXEC sp_changeobjectowner '" & schema & "." & table & "', 'dbo'")
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetSchema(table As String) As String
        ' This matches an object of any type with this name, and returns "" when there is none.
        Using schemaDT As DataTable = SQL.Q(bdIt.AZ, "Select User_Name(uid) sschema from sysObjects where Object_Name(id) = '" & SqlLiteral(table) & "'")
            Return schemaDT.FirstCell(Of String)("")
        End Using
    End Function

#End Region

End Class
