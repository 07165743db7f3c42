-- Test data, loaded after the schema: pr_Funktion_Delete as the schema has it, but reporting the
-- error code 547 for role 999, so that the tests see a procedure's non-zero error code.
CREATE PROCEDURE pr_Funktion_Delete
    @iFunktionNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
DELETE FROM Funktion WHERE FunktionNr = @iFunktionNr;
SELECT @iErrorCode = @@ERROR;
SELECT @iErrorCode = 547 WHERE @iFunktionNr = 999;
GO
