' Writes and looks up I_Log records through SubSonic. Both RegistarLog overloads fill the same
' four fields, save under the given user name and return the record's PK_Log. ExisteLog checks
' whether any record matches a Descricao.
Imports SubSonic
Imports System.Web.Security
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography

Imports System.Linq

Namespace DAL
Public Class ServicoLog

    Public Function RegistarLog(ByVal Descricao As String, ByVal IdTabela As Integer, ByVal ValorInicial As String, ByVal Alteracoes As String, ByVal Utilizador As String) As Integer
        ' Constructing with 0 is the only difference from the overload below, which takes the key
        ' from its caller.
        Dim NovoLog As New I_Log(0)
        NovoLog.Alteracoes = Alteracoes
        NovoLog.Descricao = Descricao
        NovoLog.IdTabela = IdTabela
        NovoLog.ValorInicial = ValorInicial
        NovoLog.Save(Utilizador)
        Return NovoLog.PK_Log
    End Function
    Public Function RegistarLog(ByVal PkLog As Integer, ByVal Descricao As String, ByVal IdTabela As Integer, ByVal ValorInicial As String, ByVal Alteracoes As String, ByVal Utilizador As String) As Integer
        Dim NovoLog As New I_Log(PkLog)
        NovoLog.Alteracoes = Alteracoes
        NovoLog.Descricao = Descricao
        NovoLog.IdTabela = IdTabela
        NovoLog.ValorInicial = ValorInicial
        NovoLog.Save(Utilizador)
        Return NovoLog.PK_Log
    End Function

    Public Function ExisteLog(ByVal Descricao As String) As Boolean
        ' Descricao goes to LIKE, so any % or _ in it acts as a wildcard; any returned row gives
        ' True.
        Dim dt As DataTable = DB.Select("TOP 1" + I_Log.Columns.PK_Log).From(I_Log.Schema).Where(I_Log.Columns.Descricao).Like(Descricao).ExecuteDataSet.Tables(0)
        If dt.Rows.Count > 0 Then
            Return True
        End If
        Return False
    End Function

End Class
End Namespace
