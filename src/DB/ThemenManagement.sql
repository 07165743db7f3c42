-- Schema of the ThemenManagement database: tables, seed rows and the procedures that the
-- record classes in this folder call. Plain T-SQL, written so that its statements also run
-- on SQLite (no dbo. prefix on tables, no string joins with +, every statement ends with ;).

CREATE TABLE Person (
    PersonNr int NOT NULL PRIMARY KEY,
    Firma varchar(50) NULL,
    Name varchar(50) NULL,
    Vorname varchar(50) NULL,
    Strasse varchar(50) NULL,
    Postfach varchar(50) NULL,
    Plz varchar(50) NULL,
    Ort varchar(50) NULL,
    Telefon varchar(50) NULL,
    Telefax varchar(50) NULL,
    EMail varchar(50) NULL,
    Internet varchar(50) NULL,
    Bemerkung varchar(255) NULL,
    Aktiv bit NULL,
    Erstellt_am datetime NULL,
    Mutiert_am datetime NULL,
    Mutierer int NULL
);
CREATE TABLE Funktion (
    FunktionNr int NOT NULL PRIMARY KEY,
    Bezeichnung varchar(255) NULL,
    Beschreibung varchar(255) NULL,
    Aktiv bit NULL,
    Erstellt_am datetime NULL,
    Mutiert_am datetime NULL,
    Mutierer int NULL
);
CREATE TABLE ThemaPerson (
    ThemaPersonNr int NOT NULL PRIMARY KEY,
    ThemaNr int NULL,
    PersonNr int NULL,
    FunktionNr int NULL,
    Bemerkung varchar(255) NULL,
    Aktiv bit NULL,
    Erstellt_am datetime NULL,
    Mutiert_am datetime NULL,
    Mutierer int NULL
);
CREATE TABLE MyKey_Tabelle (
    Tabelle varchar(50) NOT NULL PRIMARY KEY,
    Nummer int NULL
);
CREATE TABLE Spaltendaten (
    Tabelle varchar(50) NULL,
    Spalte varchar(50) NULL,
    Titel varchar(50) NULL
);
INSERT INTO MyKey_Tabelle (Tabelle, Nummer) VALUES ('Person', 0);
INSERT INTO MyKey_Tabelle (Tabelle, Nummer) VALUES ('ThemaPerson', 0);
INSERT INTO Spaltendaten (Tabelle, Spalte, Titel) VALUES ('ThemaPersonen', 'Name', 'Name');
INSERT INTO Spaltendaten (Tabelle, Spalte, Titel) VALUES ('ThemaPersonen', 'Vorname', 'Vorname');
INSERT INTO Spaltendaten (Tabelle, Spalte, Titel) VALUES ('ThemaPersonen', 'Firma', 'Firma');
INSERT INTO Spaltendaten (Tabelle, Spalte, Titel) VALUES ('ThemaPersonen', 'Funktion', 'Funktion');
INSERT INTO Spaltendaten (Tabelle, Spalte, Titel) VALUES ('ThemaPersonen', 'Bemerkung', 'Bemerkung');
GO
CREATE PROCEDURE pr_Person_Insert
    @iPersonNr int,
    @sFirma varchar(50),
    @sName varchar(50),
    @sVorname varchar(50),
    @sStrasse varchar(50),
    @sPostfach varchar(50),
    @sPlz varchar(50),
    @sOrt varchar(50),
    @sTelefon varchar(50),
    @sTelefax varchar(50),
    @sEMail varchar(50),
    @sInternet varchar(50),
    @sBemerkung varchar(255),
    @bAktiv bit,
    @daErstellt_am datetime,
    @daMutiert_am datetime,
    @iMutierer int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
INSERT INTO Person (PersonNr, Firma, Name, Vorname, Strasse, Postfach, Plz, Ort, Telefon, Telefax, EMail, Internet, Bemerkung, Aktiv, Erstellt_am, Mutiert_am, Mutierer)
VALUES (@iPersonNr, @sFirma, @sName, @sVorname, @sStrasse, @sPostfach, @sPlz, @sOrt, @sTelefon, @sTelefax, @sEMail, @sInternet, @sBemerkung, @bAktiv, @daErstellt_am, @daMutiert_am, @iMutierer);
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Person_Update
    @iPersonNr int,
    @sFirma varchar(50),
    @sName varchar(50),
    @sVorname varchar(50),
    @sStrasse varchar(50),
    @sPostfach varchar(50),
    @sPlz varchar(50),
    @sOrt varchar(50),
    @sTelefon varchar(50),
    @sTelefax varchar(50),
    @sEMail varchar(50),
    @sInternet varchar(50),
    @sBemerkung varchar(255),
    @bAktiv bit,
    @daErstellt_am datetime,
    @daMutiert_am datetime,
    @iMutierer int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
UPDATE Person SET
    Firma = @sFirma,
    Name = @sName,
    Vorname = @sVorname,
    Strasse = @sStrasse,
    Postfach = @sPostfach,
    Plz = @sPlz,
    Ort = @sOrt,
    Telefon = @sTelefon,
    Telefax = @sTelefax,
    EMail = @sEMail,
    Internet = @sInternet,
    Bemerkung = @sBemerkung,
    Aktiv = @bAktiv,
    Erstellt_am = @daErstellt_am,
    Mutiert_am = @daMutiert_am,
    Mutierer = @iMutierer
WHERE PersonNr = @iPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Person_Delete
    @iPersonNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
DELETE FROM Person WHERE PersonNr = @iPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Person_SelectOne
    @iPersonNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
SELECT * FROM Person WHERE PersonNr = @iPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Person_SelectAll
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
SELECT * FROM Person ORDER BY PersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Funktion_Insert
    @iFunktionNr int,
    @sBezeichnung varchar(255),
    @sBeschreibung varchar(255),
    @bAktiv bit,
    @daErstellt_am datetime,
    @daMutiert_am datetime,
    @iMutierer int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
INSERT INTO Funktion (FunktionNr, Bezeichnung, Beschreibung, Aktiv, Erstellt_am, Mutiert_am, Mutierer)
VALUES (@iFunktionNr, @sBezeichnung, @sBeschreibung, @bAktiv, @daErstellt_am, @daMutiert_am, @iMutierer);
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Funktion_Update
    @iFunktionNr int,
    @sBezeichnung varchar(255),
    @sBeschreibung varchar(255),
    @bAktiv bit,
    @daErstellt_am datetime,
    @daMutiert_am datetime,
    @iMutierer int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
UPDATE Funktion SET
    Bezeichnung = @sBezeichnung,
    Beschreibung = @sBeschreibung,
    Aktiv = @bAktiv,
    Erstellt_am = @daErstellt_am,
    Mutiert_am = @daMutiert_am,
    Mutierer = @iMutierer
WHERE FunktionNr = @iFunktionNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Funktion_Delete
    @iFunktionNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
DELETE FROM Funktion WHERE FunktionNr = @iFunktionNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Funktion_SelectOne
    @iFunktionNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
SELECT * FROM Funktion WHERE FunktionNr = @iFunktionNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_Funktion_SelectAll
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
SELECT * FROM Funktion ORDER BY FunktionNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_ThemaPerson_Insert
    @iThemaPersonNr int,
    @iThemaNr int,
    @iPersonNr int,
    @iFunktionNr int,
    @sBemerkung varchar(255),
    @bAktiv bit,
    @daErstellt_am datetime,
    @daMutiert_am datetime,
    @iMutierer int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
INSERT INTO ThemaPerson (ThemaPersonNr, ThemaNr, PersonNr, FunktionNr, Bemerkung, Aktiv, Erstellt_am, Mutiert_am, Mutierer)
VALUES (@iThemaPersonNr, @iThemaNr, @iPersonNr, @iFunktionNr, @sBemerkung, @bAktiv, @daErstellt_am, @daMutiert_am, @iMutierer);
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_ThemaPerson_Update
    @iThemaPersonNr int,
    @iThemaNr int,
    @iPersonNr int,
    @iFunktionNr int,
    @sBemerkung varchar(255),
    @bAktiv bit,
    @daErstellt_am datetime,
    @daMutiert_am datetime,
    @iMutierer int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
UPDATE ThemaPerson SET
    ThemaNr = @iThemaNr,
    PersonNr = @iPersonNr,
    FunktionNr = @iFunktionNr,
    Bemerkung = @sBemerkung,
    Aktiv = @bAktiv,
    Erstellt_am = @daErstellt_am,
    Mutiert_am = @daMutiert_am,
    Mutierer = @iMutierer
WHERE ThemaPersonNr = @iThemaPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_ThemaPerson_Delete
    @iThemaPersonNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
DELETE FROM ThemaPerson WHERE ThemaPersonNr = @iThemaPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_ThemaPerson_SelectOne
    @iThemaPersonNr int,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
SELECT * FROM ThemaPerson WHERE ThemaPersonNr = @iThemaPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_ThemaPerson_SelectAll
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
SELECT * FROM ThemaPerson ORDER BY ThemaPersonNr;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE pr_MyKey_Tabelle_get_dbkey
    @sTabelle varchar(50),
    @iDbKey int OUTPUT,
    @iErrorCode int OUTPUT
AS
SET NOCOUNT ON;
UPDATE MyKey_Tabelle SET Nummer = Nummer + 1 WHERE Tabelle = @sTabelle;
SELECT @iDbKey = Nummer FROM MyKey_Tabelle WHERE Tabelle = @sTabelle;
SELECT @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE sp_get_Aktive_Personen
AS
SET NOCOUNT ON;
SELECT PersonNr AS ID, Name AS Name FROM Person WHERE Aktiv = 1 ORDER BY Name;
GO
CREATE PROCEDURE sp_get_Aktive_Funktionen
AS
SET NOCOUNT ON;
SELECT FunktionNr AS ID, Bezeichnung AS Bezeichnung FROM Funktion WHERE Aktiv = 1 ORDER BY Bezeichnung;
GO
CREATE PROCEDURE sp_get_Thema_Personen
    @Themanr int
AS
SET NOCOUNT ON;
SELECT tp.ThemaPersonNr AS ThemaPersonNr, p.Name AS Name, p.Vorname AS Vorname, p.Firma AS Firma,
    f.Bezeichnung AS Funktion, tp.Bemerkung AS Bemerkung
FROM ThemaPerson tp
    INNER JOIN Person p ON p.PersonNr = tp.PersonNr
    LEFT JOIN Funktion f ON f.FunktionNr = tp.FunktionNr
WHERE tp.ThemaNr = @Themanr AND tp.Aktiv = 1
ORDER BY tp.ThemaPersonNr;
GO
CREATE PROCEDURE sp_get_Spaltendaten
AS
SET NOCOUNT ON;
SELECT Tabelle AS Tabelle, Spalte AS Spalte, Titel AS Titel FROM Spaltendaten;
GO
