-- Sample data for the example: a few persons, two roles and two links for topic 1.
INSERT INTO Person (PersonNr, Firma, Name, Vorname, Ort, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (1, 'Muster AG', 'Muster', 'Hans', 'Bern', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
INSERT INTO Person (PersonNr, Firma, Name, Vorname, Ort, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (2, 'Beispiel GmbH', 'Beispiel', 'Anna', 'Zürich', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
INSERT INTO Person (PersonNr, Firma, Name, Vorname, Ort, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (3, 'Test AG', 'Probst', 'Peter', 'Basel', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
UPDATE MyKey_Tabelle SET Nummer = 3 WHERE Tabelle = 'Person';
INSERT INTO Funktion (FunktionNr, Bezeichnung, Beschreibung, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (1, 'Projektleiter', 'Leitet das Thema', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
INSERT INTO Funktion (FunktionNr, Bezeichnung, Beschreibung, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (2, 'Mitarbeiter', 'Arbeitet am Thema mit', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
INSERT INTO ThemaPerson (ThemaPersonNr, ThemaNr, PersonNr, FunktionNr, Bemerkung, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (1, 1, 1, 1, 'Verantwortlich', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
INSERT INTO ThemaPerson (ThemaPersonNr, ThemaNr, PersonNr, FunktionNr, Bemerkung, Aktiv, Erstellt_am, Mutiert_am, Mutierer) VALUES (2, 1, 2, 2, 'Ab Februar', 1, '2026-01-05T08:00:00', '2026-01-05T08:00:00', 1);
UPDATE MyKey_Tabelle SET Nummer = 2 WHERE Tabelle = 'ThemaPerson';
