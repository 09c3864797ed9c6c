-- Stand-in for the company database's schema (SQL Server there, PostgreSQL here): the tables and
-- columns that the program and the Optima stand-in use.
CREATE SCHEMA CDN;
-- SQL Server joins text with +.
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

CREATE TABLE CDN.BnkRachunki (BRa_BRaID serial PRIMARY KEY, BRa_Akronim varchar(20) NOT NULL, BRa_Nazwa varchar(100) NOT NULL, BRa_Nieaktywny smallint NOT NULL DEFAULT 0);
CREATE TABLE CDN.BnkRaporty (BRp_BRpID serial PRIMARY KEY, BRp_BRaID int NOT NULL REFERENCES CDN.BnkRachunki, BRp_NumerPelny varchar(40) NOT NULL);
CREATE TABLE CDN.DokDefinicje (DDf_DDfID serial PRIMARY KEY, DDf_Symbol varchar(10) NOT NULL, DDf_Nazwa varchar(100) NOT NULL);
CREATE TABLE CDN.Kontrahenci (Knt_KntID serial PRIMARY KEY, Knt_Kod varchar(40) NOT NULL, Knt_Nazwa1 varchar(100) NOT NULL);
CREATE TABLE CDN.PracKod (Pra_PraID serial PRIMARY KEY, Pra_Kod varchar(40) NOT NULL);
CREATE TABLE CDN.PracEtaty (PRE_PreID serial PRIMARY KEY, PRE_PraID int NOT NULL REFERENCES CDN.PracKod, PRE_Kod varchar(40) NOT NULL, PRE_DataOd date NOT NULL, PRE_DataDo date NOT NULL);
-- SPL_PodmiotTyp: 1 customer (SPL_PodmiotID = Knt_KntID), 3 employee (SPL_PodmiotID = PRE_PreID).
CREATE TABLE CDN.SchematPlatnosci (SPL_SPLID serial PRIMARY KEY, SPL_PodmiotTyp smallint NOT NULL, SPL_PodmiotID int NOT NULL, SPL_RachunekNr varchar(50) NOT NULL, SPL_RachunekNr0 varchar(50) NOT NULL);
CREATE TABLE CDN.BnkZapisy (BZp_BZpID serial PRIMARY KEY, BZp_BRaID int NOT NULL REFERENCES CDN.BnkRachunki, BZp_BRpID int NOT NULL REFERENCES CDN.BnkRaporty,
  BZp_DDfID int NOT NULL REFERENCES CDN.DokDefinicje, BZp_PodmiotTyp smallint NOT NULL, BZp_PodmiotID int NOT NULL, BZp_Nazwa1 varchar(50), BZp_Nazwa2 varchar(50),
  BZp_Nazwa3 varchar(50), BZp_Opis varchar(1024), BZp_DataDok date, BZp_Kwota numeric(15, 2) NOT NULL, BZp_Kierunek smallint NOT NULL, BZp_NumerPelny varchar(40) NOT NULL);
