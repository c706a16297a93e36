-- Leere Datenbank RepLite.sqlite: sqlite3 RepLite.sqlite < RepLite.sql
-- Die IDs vergibt das Programm selbst. Eindeutigkeit von Namen prüft das DataSet,
-- damit die Reparaturroutinen doppelte Einträge in der Datei zusammenführen können.
CREATE TABLE "Medikamente" ("ID" INTEGER PRIMARY KEY NOT NULL, "Name" VARCHAR(1000), "Koerper" BIT, "Geist" BIT, "Rechts" BIT, "Links" BIT, "PotenzMin" SMALLINT, "PotenzMax" SMALLINT, "Beschreibung" MEMO);
CREATE TABLE "Leitsymptome" ("ID" INTEGER PRIMARY KEY NOT NULL, "Name" VARCHAR(255));
CREATE TABLE "KoerperTeile" ("ID" INTEGER PRIMARY KEY NOT NULL, "Name" VARCHAR(50));
CREATE TABLE "Symptome" ("ID" INTEGER PRIMARY KEY NOT NULL, "Text" VARCHAR(255), "KoerperTeilID" INTEGER);
CREATE TABLE "LeitsymptomeOfMedikament" ("ID" INTEGER PRIMARY KEY NOT NULL, "MedikamentID" INTEGER, "LeitsymptomID" INTEGER);
CREATE TABLE "SymptomeOfMedikament" ("ID" INTEGER PRIMARY KEY NOT NULL, "MedikamentID" INTEGER, "SymptomID" INTEGER);
CREATE TABLE "FavFolder" ("ID" INTEGER PRIMARY KEY NOT NULL, "Name" VARCHAR(255), "ParentID" INTEGER);
CREATE TABLE "Favorites" ("ID" INTEGER PRIMARY KEY NOT NULL, "MedID" INTEGER, "FolderID" INTEGER);
CREATE TABLE "Fachbegriffe" ("ID" INTEGER PRIMARY KEY NOT NULL, "Text" VARCHAR NOT NULL);
CREATE TABLE "Bedeutungen" ("ID" INTEGER PRIMARY KEY NOT NULL, "FachBegriffsID" INTEGER NOT NULL, "Text" TEXT NOT NULL);
