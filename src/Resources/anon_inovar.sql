IF OBJECT_ID('{0}', 'P') IS NOT NULL
    DROP PROCEDURE {0}
GO
CREATE PROCEDURE {0}
AS
BEGIN
    SET NOCOUNT ON
    UPDATE dbo.I_Responsavel
    SET Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Responsavel', Pk_Responsavel),
        NIF = dbo.fn_RGPD_Anonimiza(NIF, 'NIF', Pk_Responsavel)
    UPDATE dbo.I_Configuracao
    SET Director = dbo.fn_RGPD_Anonimiza(Director, 'Director', Pk_Configuaracao),
        CoordenadorTecnico = dbo.fn_RGPD_Anonimiza(CoordenadorTecnico, 'Coordenador', Pk_Configuaracao)
END
