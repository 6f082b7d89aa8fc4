''' <summary>
''' Upgrade step 2015.003 rewrites the Designacao of individual classification rows and moves two
''' items to item code 99. Every statement targets rows by exact Classe, Tipo and Bem strings. A row
''' whose codes differ in padding or spelling is left unchanged, and no error is raised.
''' </summary>
Friend Class ClassificationFixes2015003
    Inherits CIBEHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Database returns the literal 8 typed as BdItem. Every statement in
    ''' AtualizaClasssificacoesErradas passes its own literal 8 as the first argument instead of
    ''' reading this property, so a change here has to be repeated in each call below.
    ''' </summary>
    Public ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return 8
        End Get
    End Property

    ''' <summary>
    ''' Version returns a fixed string, so every instance of this step reports the same identifier.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2015.003"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' This constructor takes no DateTimeKind argument, so the value has Kind Unspecified.
            ' It is built from literals, so each read returns the same value and none comes from
            ' the clock.
            Return New Date(2015, 5, 14, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Run only forwards to the inherited MotherRun. ChildRun in this step does not use
        ' pkEscola.
        MotherRun(pkEscola)
    End Sub



    ''' <summary>
    ''' ChildRun overrides the inherited hook and has no logic of its own. All of its work is
    ''' delegated to AtualizaClasssificacoesErradas.
    ''' </summary>
    Overrides Sub ChildRun(pkEscola As Integer)
        ' AtualizaClasssificacoesErradas is Public and takes no parameters, so a direct call runs
        ' all the UPDATEs without going through Run or MotherRun.
        AtualizaClasssificacoesErradas()
    End Sub

    ''' <summary>
    ''' Each UPDATE is sent as its own statement and stamps ModifiedOn and ModifiedBy. Running the
    ''' method again writes the same values, or matches nothing where Bem itself was changed.
    ''' </summary>
    Public Sub AtualizaClasssificacoesErradas()

        ' Each UPDATE names a distinct Classe/Tipo/Bem triple. No statement filters on the triple
        ' that one of the moves produces, so the statements could be reordered without changing
        ' the final rows. Nothing is concatenated into these strings, and every value is a
        ' literal.
        Dim sql As String = "UPDATE I_ClassificacaoInventario SET Designacao='Paquímetros', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='104' AND Tipo='02' AND Bem='07'"
        ' The method has no Try block. An exception thrown by any call leaves the method at once,
        ' so the statements after it are not reached. Rows changed by earlier calls are not
        ' reverted here.
        InovarMais.Core.SQL.X(8, sql)
        ' Rename statements set only Designacao. Classe, Tipo, Bem and Classificacao of the
        ' matched row stay as they are, so its Classificacao keeps whatever value it already held.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Rádioteodolitos', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='104' AND Tipo='05' AND Bem='20'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Tonómetro', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='105' AND Tipo='01' AND Bem='40'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Oboés', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='106' AND Tipo='04' AND Bem='41'"
        InovarMais.Core.SQL.X(8, sql)
        ' Classificacao is a stored column, not derived here, so moving Bem from 08 to 99 rewrites
        ' it in the same statement: '107' + '03' + '99' gives '1070399'. Afterwards the WHERE no
        ' longer matches, so a rerun changes nothing.
        sql = "UPDATE I_ClassificacaoInventario SET Bem='99',Classificacao='1070399', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='107' AND Tipo='03' AND Bem='08'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Plataformas', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='108' AND Tipo='01' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        ' This is the same move for item 02 of type 06: '108' + '06' + '99' gives '1080699'.
        sql = "UPDATE I_ClassificacaoInventario SET Bem='99',Classificacao='1080699', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='108' AND Tipo='06' AND Bem='02'"
        InovarMais.Core.SQL.X(8, sql)
        ' Tipo 07 and Tipo 10 of Classe 110 both have a row with Bem '04', and those are separate
        ' rows. Each needs the full triple in its WHERE, because dropping Tipo would rename every
        ' Classe 110 row whose Bem is '04'.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Formação de folha de papel', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='07' AND Bem='04'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas para fabrico de explosivos e outros produtos químicos', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='10' AND Bem='04'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas para refinação de petróleo', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='10' AND Bem='05'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas e aparelhos de uso especifico sujeitos a ambiente corrosivo', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='10' AND Bem='06'"
        InovarMais.Core.SQL.X(8, sql)
        ' Only the row with an empty Bem is renamed. The LIKE guard limits it further to a row
        ' whose name already starts with 'Máquinas'.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas-ferramentas:', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='16' AND Bem='' AND Designacao LIKE 'Máquinas%'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Gruas e paus de carga', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='20' AND Bem='06'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Corta-forragens', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='21' AND Bem='07'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas alternativas a vapor', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='24' AND Bem='01'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Motores para fins industriais e similares', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='110' AND Tipo='24' AND Bem='02'"
        InovarMais.Core.SQL.X(8, sql)
        ' GETDATE() is evaluated by SQL Server for each statement. ModifiedOn can therefore differ
        ' slightly from row to row across this method, and it reflects the server clock, not the
        ' application's.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Salva-vidas', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='112' AND Tipo='02' AND Bem='06'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Calçado', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='113' AND Tipo='04' AND Bem='01'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Vestuário', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='113' AND Tipo='04' AND Bem='02'"
        InovarMais.Core.SQL.X(8, sql)
        ' The empty-Bem row of Classe 113 Tipo 05 becomes item 01, and Classificacao is written in
        ' the same statement: '113' + '05' + '01' gives '1130501'. Unlike the Classe 110 Tipo 16
        ' statement, there is no Designacao guard, so every row with that Classe, Tipo and empty
        ' Bem gets these values. Afterwards Bem is '01', so a rerun matches nothing.
        sql = "UPDATE I_ClassificacaoInventario SET Bem='01',Classificacao='1130501', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='113' AND Tipo='05' AND Bem=''"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Aparelhos de verificação', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='115' AND Tipo='06' AND Bem='01'"
        InovarMais.Core.SQL.X(8, sql)
        ' Bem '40' here belongs to Classe 116 Tipo 01 and is unrelated to the Bem '40' of Classe
        ' 105 renamed earlier. The filter always needs all three codes.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Transportadora aérea com ou sem motor', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='116' AND Tipo='01' AND Bem='40'"
        InovarMais.Core.SQL.X(8, sql)
        ' From here on the statements relabel size bands by item code. Several Classe values share
        ' the same band texts, but each Classe/Tipo/Bem triple has its own statement, so a new
        ' band needs its own line.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1301 até 1600', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='01' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1601 até 1800', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='01' AND Bem='04'"
        InovarMais.Core.SQL.X(8, sql)
        ' Band texts are stored exactly as written, so the wording varies by row. Bem 05 gets 'De
        ' 1801 a 2000' while Bem 03 and 04 use 'até'. Likewise Tipo 02 to 04 of Classe 201 get 'De
        ' 2001 a 3000', but Tipo 06 and 07 get 'De 2001 até 3000', so a match on Designacao treats
        ' them as different values.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1801 a 2000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='01' AND Bem='05'"
        InovarMais.Core.SQL.X(8, sql)
        ' Classe 201 has no Tipo 05 statement, so its Tipo 05 rows keep their current text. Classe
        ' 202, 203 and 204 do include Tipo 05.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 a 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='02' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 a 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='03' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 a 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='04' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='06' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='07' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        ' The same Bem code stands for different ranges depending on Tipo. Here Bem 02 and 03 of
        ' Tipo 08 read 'Mais de 51 até 250' and 'De 251 a 750', while Bem 03 of Tipo 01 reads 'De
        ' 1301 até 1600'.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Mais de 51 até 250', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='08' AND Bem='02'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 251 a 750', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='201' AND Tipo='08' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        ' Classe 202 gets 'De 2001 até 3000' even for Tipo 01 Bem 03, where Classe 201, 203 and
        ' 204 get 'De 1301 até 1600'. It also has no Bem 04 or 05 statements for Tipo 01.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='01' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='02' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='03' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='04' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='05' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='06' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='202' AND Tipo='07' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        ' Classe 203 repeats the Tipo 01 pattern of Classe 201 for Bem 03 to 05. For Tipo 02 to 07
        ' it uses 'até' throughout, where Classe 201 mixes 'a' and 'até'.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1301 até 1600', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='01' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1601 até 1800', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='01' AND Bem='04'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1801 a 2000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='01' AND Bem='05'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='02' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='03' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='04' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='05' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='06' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='07' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        ' Only Classe 203 Tipo 07 gets rows for Bem 04 and 05 here, labelled 'Mais de 3000' and
        ' 'Sem cilindrada'. In the other classes only the Tipo 07 row with Bem 03 is changed.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Mais de 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='07' AND Bem='04'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='Sem cilindrada', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='203' AND Tipo='07' AND Bem='05'"
        InovarMais.Core.SQL.X(8, sql)
        ' Classe 204 follows Classe 203 for Tipo 01 to 07, but its Tipo 07 updates stop at Bem 03.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1301 até 1600', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='01' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1601 até 1800', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='01' AND Bem='04'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 1801 a 2000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='01' AND Bem='05'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='02' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='03' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='04' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='05' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='06' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='07' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)
        ' The last band uses 'De 251 até 750', whereas the matching Classe 201 row gets 'De 251 a
        ' 750'. Classe 202 and 203 have no Tipo 08 statement.
        sql = "UPDATE I_ClassificacaoInventario SET Designacao='De 251 até 750', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO AUTOMÁTICA' WHERE Classe='204' AND Tipo='08' AND Bem='03'"
        InovarMais.Core.SQL.X(8, sql)

    End Sub

End Class
