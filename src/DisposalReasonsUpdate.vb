''' <summary>
''' Creates the I_MotivoAbate lookup table with a single Descricao column, adds an integer
''' Fk_MotivoAbate column to I_InventarioAbate, and then seeds six reason descriptions. The table
''' must be created first, because the seeding step both reads from and inserts into I_MotivoAbate.
''' </summary>
Friend Class DisposalReasonsUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.011"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 11, 25, 10, 35, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim colunas As Dictionary(Of String, String)

        colunas = New Dictionary(Of String, String)
        colunas.Add("Descricao", "VARCHAR(255)")

        CriaTabela("I_MotivoAbate", colunas, "")

        CriaCampo("Fk_MotivoAbate", "I_InventarioAbate", "INT", "0")

        InsereMotivosAbate()
    End Sub

    ''' <summary>
    ''' Returns True when I_MotivoAbate has at least one row; TOP 1 limits the lookup to a single
    ''' row whatever the table size.
    ''' </summary>
    Function ExisteMotivosAbate() As Boolean
        Dim strSQL As String
        Dim tblDados As DataTable

        strSQL = "SELECT TOP 1 Descricao FROM I_MotivoAbate"
        tblDados = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.Inovar, strSQL)

        Return tblDados.Rows.Count > 0
    End Function

    Public Sub InsereMotivosAbate()
        Dim strSQL As String

        ' Seeding is all or nothing: if even one row already exists, none of the six descriptions
        ' is inserted, so a rerun, or a table already holding other rows, is left unchanged.
        If ExisteMotivosAbate() = True Then
            Exit Sub
        End If

        strSQL = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Furtos, incêndios e roubos')"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        strSQL = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Destruição')"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        strSQL = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Cessão')"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        strSQL = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Declaração de incapacidade do bem')"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        strSQL = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Oferta')"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        strSQL = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Transferência')"
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
    End Sub
End Class
