''' <summary>
''' Builds I_CentroCustosInicial as a snapshot of I_CentroCustos and gives both tables a school-year
''' column. Once the snapshot is taken and its audit columns are stamped, rows in I_CentroCustos
''' without a year get the first year. Two further copies of the snapshot are then appended to
''' I_CentroCustos, one for each following year. The early exit when the snapshot table already
''' exists keeps a rerun from appending those copies again.
''' </summary>
Friend Class CostCentreYearCopyUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    Overrides Function Version() As String
        Return "2015.017"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 7, 19, 9, 50, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSQL As String
        Dim strSQLUpdate As String
        Dim strCampos As String
        Dim colunas As Dictionary(Of String, String)

        If VerificaExisteTabela("I_CentroCustosInicial") Then
            Exit Sub
        End If

        'cria tabela i_centrocustosinicial
        colunas = New Dictionary(Of String, String)
        colunas.Add("Nivel1", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel1", "VARCHAR(50) DEFAULT ''")
        colunas.Add("Nivel2", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel2", "VARCHAR(50) DEFAULT ''")
        colunas.Add("NivelEnsino", "INT DEFAULT 0")
        colunas.Add("Nivel3", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel3", "VARCHAR(50) DEFAULT ''")
        colunas.Add("IdEscola", "INT DEFAULT 0")
        colunas.Add("Nivel4", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel4", "VARCHAR(50) DEFAULT ''")
        colunas.Add("Nivel5", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodNivel5", "VARCHAR(50) DEFAULT ''")
        colunas.Add("TipoCusto", "VARCHAR(6) DEFAULT ''")
        colunas.Add("TipoEnsino", "VARCHAR(255) DEFAULT ''")
        colunas.Add("CodigoEscola", "VARCHAR(255) DEFAULT ''")
        colunas.Add("FK_Inventario", "INT DEFAULT 0")
        colunas.Add("Ano", "INT DEFAULT 0")
        colunas.Add("Valor", "FLOAT DEFAULT 0")
        colunas.Add("Percentagem", "FLOAT DEFAULT 0")
        colunas.Add("AnoLetivo", "INT")


        CriaTabela("I_CentroCustosInicial", colunas, "")
        ' The year column must exist on I_CentroCustos before the UPDATE and the two INSERTs below
        ' run, because all three name it.
        CriaCampo("AnoLetivo", "I_CentroCustos", "INT", Nothing)


        ' strCampos ends in the {0} placeholder. Formatted with "AnoLetivo" it becomes the target
        ' column list. Formatted with a number it becomes the SELECT list, which copies every
        ' other column by name and puts that number in the year column.
        strCampos = "Nivel1,CodNivel1,Nivel2,CodNivel2,NivelEnsino,Nivel3,CodNivel3,IdEscola,Nivel4,CodNivel4,Nivel5,CodNivel5,TipoCusto,TipoEnsino,"
        strCampos &= "CodigoEscola,FK_Inventario,Ano,Valor,Percentagem,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy,DeletedOn,DeletedBy,{0}"
        strSQLUpdate = "CreatedOn=GETDATE(),CreatedBy='AT.INOVAR ANOLET',ModifiedOn=GETDATE(),ModifiedBy='AT.INOVAR ANOLET' "
        strSQL = "INSERT INTO I_CentroCustosInicial (" & String.Format(strCampos, "AnoLetivo") & ") SELECT " & String.Format(strCampos, 2015) & " FROM I_CentroCustos "
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, strSQL)
        ' This overwrites the copied audit columns on every snapshot row. Because it runs before
        ' the copies back into I_CentroCustos, those copies carry these CreatedBy and ModifiedBy
        ' values too.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_CentroCustosInicial SET AnoLetivo=2015," & strSQLUpdate)
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "UPDATE I_CentroCustos SET AnoLetivo=2015 WHERE ISNULL(AnoLetivo,0)=0")
        ' With N rows in I_CentroCustos at the start, the snapshot holds N rows and I_CentroCustos
        ' ends with 3N: the N originals plus N for each of the two following years.
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "INSERT INTO I_CentroCustos (" & String.Format(strCampos, "AnoLetivo") & ") SELECT " & String.Format(strCampos, 2016) & " FROM I_CentroCustosInicial")
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.Inovar, "INSERT INTO I_CentroCustos (" & String.Format(strCampos, "AnoLetivo") & ") SELECT " & String.Format(strCampos, 2017) & " FROM I_CentroCustosInicial")

    End Sub


End Class
