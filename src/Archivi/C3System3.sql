-- Archivio C3System3 (colori personalizzati, combinazione dei colori, utente): tabelle, colonne e righe che MArchivi legge e scrive.
-- Il programma crea l'archivio da questo script la prima volta che lo apre.
CREATE TABLE Tab1 (ID INTEGER PRIMARY KEY, C1 INTEGER DEFAULT 16777215);
INSERT INTO Tab1 (ID) WITH RECURSIVE N(I) AS (SELECT 1 UNION ALL SELECT I + 1 FROM N WHERE I < 16) SELECT I FROM N;
CREATE TABLE Tab2 (ID INTEGER PRIMARY KEY, C1 INTEGER DEFAULT 0);
INSERT INTO Tab2 (ID) VALUES (1);
CREATE TABLE Tab3 (ID INTEGER PRIMARY KEY, C1 TEXT DEFAULT '0', C2 TEXT DEFAULT '');
INSERT INTO Tab3 (ID) VALUES (1);
