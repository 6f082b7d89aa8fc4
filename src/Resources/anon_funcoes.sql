IF OBJECT_ID('dbo.fn_RGPD_Anonimiza', 'FN') IS NOT NULL
    DROP FUNCTION dbo.fn_RGPD_Anonimiza
GO
CREATE FUNCTION dbo.fn_RGPD_Anonimiza(@valor varchar(250), @prefixo varchar(50), @id int)
RETURNS varchar(250)
AS
BEGIN
    -- NULL and empty values stay as they are; any other becomes prefix and row id.
    IF @valor IS NULL OR @valor = ''
        RETURN @valor
    RETURN @prefixo + ' ' + CAST(@id AS varchar(11))
END
