' Adds a NIF column to I_Configuracao in the Inovar database, then copies into it the NIF of the
' first d_escola row from the school's accounting database. Run passes the school key to the
' inherited MotherRun.
Imports InovarMais.Core
Imports InovarMais.Core.Extensions.Data

Friend Class NifConfigUpdate
  Inherits CIBEHelper
  Implements IUpdateBD
  Dim LogVersao As String = "Atualizacao 2015.027"

  ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
    Get
      Return [Shared].BdItem.Inovar
    End Get
  End Property

  Public Overrides Function Version() As String
    Return "2015.027"
  End Function

  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2020, 3, 24, 15, 25, 0)
    End Get
  End Property

  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
    MotherRun(pkEscola)
  End Sub

  Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
    CriaCampo("NIF", "I_Configuracao", "VARCHAR(15)", Nothing)

    Try
      Dim sqlStr = "select NIF from d_escola"
      Dim dt As DataTable = SQL.Q([Shared].BdItem.ContabilidadeEscola, sqlStr)

      ' With no school row, the new column is left unfilled.
      If dt.Rows.Count = 0 Then
        Exit Sub
      End If

      Dim nif As String
      Dim row As DataRow = dt.Rows(0)
      ' Falls back to an empty string when the NIF can't be read.
      nif = DataRows.[Try](Of String)(row, "NIF", "")
      ' Quotes are doubled to keep the SQL literal intact; with no WHERE, every configuration row
      ' gets this NIF.
      SQL.X([Shared].BdItem.Inovar, "UPDATE I_Configuracao SET NIF='" & nif.Replace("'", "''") & "' ")
    Catch ex As Exception

    End Try
  End Sub

End Class
