-- Stand-in for the Comarch Optima database (schema CDN) that the program reads: only the tables,
-- columns, view and procedure its queries name, in PostgreSQL, with a small sample. Orders are
-- dated relative to the day the database is made (DbSetup makes it again on another day); the
-- PZ documents sit inside the fixed range that the receipts tab asks for (2023-01-01..2023-06-30).
CREATE SCHEMA cdn;

CREATE TABLE cdn.Kategorie (
    Kat_KatID integer PRIMARY KEY,
    Kat_KodOgolny varchar(50) NOT NULL,
    Kat_KodSzczegol varchar(50) NOT NULL,
    Kat_Opis varchar(255) NOT NULL DEFAULT '',
    Kat_Poziom integer NOT NULL DEFAULT 2,
    Kat_Nieaktywny integer NOT NULL DEFAULT 0
);

CREATE TABLE cdn.Magazyny (
    MAG_MagId integer PRIMARY KEY,
    MAG_Symbol varchar(20) NOT NULL,
    MAG_Nazwa varchar(100) NOT NULL DEFAULT ''
);

CREATE TABLE cdn.Kontrahenci (
    Knt_KntId integer PRIMARY KEY,
    Knt_Kod varchar(50) NOT NULL,
    Knt_Nip varchar(20) NOT NULL DEFAULT '',
    Knt_Grupa varchar(50) NOT NULL DEFAULT ''
);

-- Parties of documents; Pod_PodmiotTyp 1 = customer or supplier (Kontrahenci).
CREATE VIEW cdn.PodmiotyView AS
    SELECT Knt_KntId AS Pod_PodId, 1 AS Pod_PodmiotTyp, Knt_Kod AS Pod_Kod, Knt_Nip AS Pod_Nip,
           Knt_Grupa AS Pod_Grupa
    FROM cdn.Kontrahenci;

-- Document headers: 308 = customer order, 307 = goods received note (PZ).
CREATE TABLE cdn.TraNag (
    TrN_TrNId integer PRIMARY KEY,
    TrN_TypDokumentu integer NOT NULL,
    TrN_NumerPelny varchar(30) NOT NULL,
    TrN_NumerString varchar(30) NOT NULL,
    TrN_NumerNr integer NOT NULL,
    TrN_NumerObcy varchar(30) NOT NULL DEFAULT '',
    TrN_Anulowany integer NOT NULL DEFAULT 0,
    TrN_DataDok timestamp NOT NULL,
    TrN_DataWys timestamp NOT NULL,
    TrN_DataOpe timestamp NOT NULL,
    TrN_KatID integer,
    TrN_MagZrdId integer,
    TrN_PodmiotTyp integer NOT NULL DEFAULT 1,
    TrN_PodId integer,
    TrN_OdbiorcaTyp integer NOT NULL DEFAULT 1,
    TrN_OdbId integer,
    TrN_PodNazwa1 varchar(50) NOT NULL DEFAULT '',
    TrN_PodNazwa2 varchar(50) NOT NULL DEFAULT '',
    TrN_PodNazwa3 varchar(50) NOT NULL DEFAULT '',
    TrN_PodMiasto varchar(50) NOT NULL DEFAULT '',
    TrN_PodAdres2 varchar(50) NOT NULL DEFAULT '',
    TrN_PodNipE varchar(20) NOT NULL DEFAULT '',
    TrN_PodNipKraj varchar(2) NOT NULL DEFAULT 'PL',
    TrN_OdbNazwa1 varchar(50) NOT NULL DEFAULT '',
    TrN_OdbNazwa2 varchar(50) NOT NULL DEFAULT '',
    TrN_OdbNazwa3 varchar(50) NOT NULL DEFAULT '',
    TrN_OdbMiasto varchar(50) NOT NULL DEFAULT '',
    TrN_OdbUlica varchar(50) NOT NULL DEFAULT '',
    TrN_OdbKodPocztowy varchar(10) NOT NULL DEFAULT '',
    TrN_OdbPoczta varchar(50) NOT NULL DEFAULT '',
    TrN_OdbAdres2 varchar(50) NOT NULL DEFAULT '',
    TrN_OdbTelefon varchar(30) NOT NULL DEFAULT '',
    TrN_Opis varchar(255) NOT NULL DEFAULT '',
    TrN_RazemNetto numeric(15, 2) NOT NULL DEFAULT 0,
    TrN_RazemBrutto numeric(15, 2) NOT NULL DEFAULT 0,
    TrN_ZwrID integer,
    TrN_Rodzaj integer NOT NULL DEFAULT 0,
    TrN_Bufor integer NOT NULL DEFAULT 0,
    TrN_VaNId integer,
    TrN_DekId integer,
    TrN_PreDekId integer,
    TrN_TS_Export timestamp,
    TrN_StatusInt integer NOT NULL DEFAULT 0,
    TrN_ZwroconoCalaIlosc integer,
    TrN_OFFExportMag integer NOT NULL DEFAULT 0,
    TrN_OFFPrawoDoAnulowania integer NOT NULL DEFAULT 0,
    TrN_ISNID integer,
    TrN_Korekta integer NOT NULL DEFAULT 0,
    TrN_Sent integer NOT NULL DEFAULT 0,
    TrN_eSklepId integer,
    TrN_eSklepZrodlo integer,
    TrN_eSklepStatusDostawy integer,
    TrN_eSklepStatusPlatnosci integer,
    TrN_eSklepSposobDostawyTyp integer,
    TrN_eSklepPunktOdbioruOsobistegoID varchar(50),
    TrN_eSklepPaczkomatKodPaczki varchar(50)
);

CREATE TABLE cdn.TraElem (
    TrE_TrEID integer PRIMARY KEY,
    TrE_TrNId integer NOT NULL,
    TrE_Lp integer NOT NULL,
    TrE_TwrKod varchar(50) NOT NULL,
    TrE_TwrNazwa varchar(255) NOT NULL,
    TrE_IloscJM numeric(15, 4) NOT NULL,
    TrE_Jm varchar(10) NOT NULL,
    TrE_JmZ varchar(10) NOT NULL,
    TrE_KodCN varchar(20) NOT NULL DEFAULT '',
    TrE_Stawka numeric(5, 2) NOT NULL DEFAULT 23,
    TrE_CenaT numeric(15, 4) NOT NULL DEFAULT 0,
    TrE_WartoscZakupu numeric(15, 2) NOT NULL DEFAULT 0
);

-- Document attributes by definition id: 14 = driver, 15 = car, 45 = delivery date (yyyy-MM-dd).
CREATE TABLE cdn.DokAtrybuty (
    DAt_DAtID serial PRIMARY KEY,
    DAt_TrNId integer NOT NULL,
    DAt_DeAId integer NOT NULL,
    DAt_WartoscTxt varchar(255) NOT NULL DEFAULT ''
);

CREATE TABLE cdn.Awizo (
    AwZ_AwZID integer PRIMARY KEY,
    AwZ_Numer varchar(30) NOT NULL,
    AwZ_Bufor integer NOT NULL DEFAULT 0
);

CREATE TABLE cdn.DokRelacje (
    DoR_DoRId serial PRIMARY KEY,
    DoR_ParentId integer NOT NULL,
    DoR_ParentTyp integer NOT NULL,
    DoR_DokumentId integer NOT NULL,
    DoR_DokumentTyp integer NOT NULL
);

-- EXEC CDN.PobierzTraElem @id: the items of one document.
CREATE FUNCTION cdn.PobierzTraElem(id integer)
RETURNS TABLE ("TrE_TrEID" integer, "TrE_Lp" integer, "TrE_TwrKod" varchar, "TrE_TwrNazwa" varchar,
               "TrE_IloscJM" numeric, "TrE_JmZ" varchar, "TrE_Jm" varchar, "TrE_KodCN" varchar,
               "TrE_Stawka" numeric, "TrE_WartoscZakupuWylicz" numeric)
LANGUAGE sql STABLE AS $$
    SELECT e.TrE_TrEID, e.TrE_Lp, e.TrE_TwrKod, e.TrE_TwrNazwa, e.TrE_IloscJM, e.TrE_JmZ, e.TrE_Jm,
           e.TrE_KodCN, e.TrE_Stawka, e.TrE_WartoscZakupu
    FROM cdn.TraElem e WHERE e.TrE_TrNId = id ORDER BY e.TrE_Lp
$$;

-- Sample --------------------------------------------------------------------------------------
INSERT INTO cdn.Kategorie (Kat_KatID, Kat_KodOgolny, Kat_KodSzczegol, Kat_Opis, Kat_Poziom, Kat_Nieaktywny) VALUES
    (1, 'KIEROWCY', 'KIEROWCY', 'Kierowcy', 1, 0),
    (2, 'KIEROWCY', 'Jan Kowalski', 'tel. 600100200', 2, 0),
    (3, 'KIEROWCY', 'Piotr Nowak', 'tel. 600300400', 2, 0),
    (4, 'KIEROWCY', 'Adam Zieliński', 'nie pracuje', 2, 1),
    (10, 'SAMOCHODY', 'SAMOCHODY', 'Samochody', 1, 0),
    (11, 'SAMOCHODY', 'WGM 12345', 'Scania cysterna 20 m3', 2, 0),
    (12, 'SAMOCHODY', 'WGM 54321', 'MAN cysterna 12 m3', 2, 0),
    (20, 'PRZYCZEPY', 'PRZYCZEPY', 'Przyczepy', 1, 0),
    (21, 'PRZYCZEPY', 'WGM 9988P', 'Naczepa cysterna 30 m3', 2, 0);

INSERT INTO cdn.Magazyny VALUES (1, 'MAG', 'Magazyn główny');

INSERT INTO cdn.Kontrahenci VALUES
    (1, 'STACJA-ZIELONKA', '125-000-11-22', 'Stacje'),
    (2, 'ROLMEX', '532-100-20-30', 'Rolnicy'),
    (3, 'BUDOMAX', '118-200-30-40', 'Budowy'),
    (4, 'ORLEN PALIWA', '774-000-14-54', 'Dostawcy'),
    (5, 'LOTOS PALIWA', '583-000-11-90', 'Dostawcy');

-- Orders (308): RO/1 and RO/2 for Jan Kowalski today, RO/3 for Piotr Nowak today, RO/4 for Piotr
-- Nowak today without items, RO/5 for Jan Kowalski tomorrow.
INSERT INTO cdn.TraNag (TrN_TrNId, TrN_TypDokumentu, TrN_NumerPelny, TrN_NumerString, TrN_NumerNr, TrN_NumerObcy,
        TrN_DataDok, TrN_DataWys, TrN_DataOpe, TrN_MagZrdId, TrN_PodId, TrN_OdbId, TrN_PodNazwa1, TrN_PodNipE,
        TrN_PodAdres2, TrN_OdbNazwa1, TrN_OdbMiasto, TrN_OdbUlica, TrN_OdbKodPocztowy, TrN_OdbPoczta, TrN_OdbAdres2,
        TrN_OdbTelefon, TrN_Opis, TrN_RazemNetto, TrN_RazemBrutto, TrN_ZwroconoCalaIlosc) VALUES
    (101, 308, 'RO/1/' || to_char(current_date, 'YYYY'), 'RO/@numer/' || to_char(current_date, 'YYYY'), 1, 'ZAM-771',
        current_date, current_date, current_date, 1, 1, 1, 'STACJA-ZIELONKA', '125-000-11-22', 'zbiornik 2',
        'Stacja Zielonka', 'Zielonka', 'Kolejowa 5', '05-220', 'Zielonka', 'zbiornik 2', '600111222',
        'rano', 8130.08, 10000.00, 0),
    (102, 308, 'RO/2/' || to_char(current_date, 'YYYY'), 'RO/@numer/' || to_char(current_date, 'YYYY'), 2, '',
        current_date, current_date, current_date, 1, 2, 2, 'ROLMEX', '532-100-20-30', '',
        'Rolmex sp. z o.o.', 'Radzymin', 'Polna 12', '05-250', 'Radzymin', 'baza maszyn', '600333444',
        '', 3252.03, 4000.00, 0),
    (103, 308, 'RO/3/' || to_char(current_date, 'YYYY'), 'RO/@numer/' || to_char(current_date, 'YYYY'), 3, 'B&15',
        current_date, current_date, current_date, 1, 3, 3, 'BUDOMAX', '118-200-30-40', '',
        'Budomax S.A.', 'Warszawa', 'Marywilska 44', '03-228', 'Warszawa', 'plac budowy', '600555666',
        'po 12:00', 10569.11, 13000.00, 0),
    (104, 308, 'RO/4/' || to_char(current_date, 'YYYY'), 'RO/@numer/' || to_char(current_date, 'YYYY'), 4, '',
        current_date, current_date, current_date, 1, 2, 2, 'ROLMEX', '532-100-20-30', '',
        'Rolmex sp. z o.o.', 'Radzymin', 'Polna 12', '05-250', 'Radzymin', '', '600333444',
        'bez pozycji', 0, 0, 0),
    (105, 308, 'RO/5/' || to_char(current_date, 'YYYY'), 'RO/@numer/' || to_char(current_date, 'YYYY'), 5, '',
        current_date, current_date + 1, current_date + 1, 1, 1, 1, 'STACJA-ZIELONKA', '125-000-11-22', '',
        'Stacja Zielonka', 'Zielonka', 'Kolejowa 5', '05-220', 'Zielonka', 'zbiornik 1', '600111222',
        '', 4065.04, 5000.00, 0);

INSERT INTO cdn.TraElem (TrE_TrEID, TrE_TrNId, TrE_Lp, TrE_TwrKod, TrE_TwrNazwa, TrE_IloscJM, TrE_Jm, TrE_JmZ,
        TrE_KodCN, TrE_Stawka, TrE_CenaT, TrE_WartoscZakupu) VALUES
    (1001, 101, 1, 'ON', 'Olej napędowy', 1500, 'l', 'l', '27101943', 23, 6.67, 8130.08),
    (1002, 102, 1, 'ON-GRZ', 'Olej opałowy', 800, 'l', 'l', '27101945', 23, 4.07, 3252.03),
    (1003, 103, 1, 'ON', 'Olej napędowy', 2000, 'l', 'l', '27101943', 23, 5.28, 10569.11),
    (1005, 105, 1, 'ON', 'Olej napędowy', 750, 'l', 'l', '27101943', 23, 5.42, 4065.04);

INSERT INTO cdn.DokAtrybuty (DAt_TrNId, DAt_DeAId, DAt_WartoscTxt)
SELECT n, a, v FROM (VALUES
    (101, 14, 'Jan Kowalski'), (101, 15, 'WGM 12345'), (101, 45, to_char(current_date, 'YYYY-MM-DD')),
    (102, 14, 'Jan Kowalski'), (102, 15, 'WGM 12345'), (102, 45, to_char(current_date, 'YYYY-MM-DD')),
    (103, 14, 'Piotr Nowak'), (103, 15, 'WGM 54321'), (103, 45, to_char(current_date, 'YYYY-MM-DD')),
    (104, 14, 'Piotr Nowak'), (104, 15, 'WGM 54321'), (104, 45, to_char(current_date, 'YYYY-MM-DD')),
    (105, 14, 'Jan Kowalski'), (105, 15, 'WGM 12345'), (105, 45, to_char(current_date + 1, 'YYYY-MM-DD')),
    (101, 8, 'pilne'), (103, 55, '')
) AS t(n, a, v);

INSERT INTO cdn.Awizo VALUES (1, 'AW/1/' || to_char(current_date, 'YYYY'), 0);
INSERT INTO cdn.DokRelacje (DoR_ParentId, DoR_ParentTyp, DoR_DokumentId, DoR_DokumentTyp) VALUES (101, 308, 1, 380);

-- Goods received notes (307): PZ/7 (March) and PZ/8 inside the receipts tab's range, PZ/9 after it.
INSERT INTO cdn.TraNag (TrN_TrNId, TrN_TypDokumentu, TrN_NumerPelny, TrN_NumerString, TrN_NumerNr, TrN_NumerObcy,
        TrN_DataDok, TrN_DataWys, TrN_DataOpe, TrN_MagZrdId, TrN_PodId, TrN_OdbId, TrN_PodNazwa1, TrN_PodNazwa2,
        TrN_PodMiasto, TrN_PodNipE, TrN_RazemNetto, TrN_RazemBrutto) VALUES
    (201, 307, 'PZ/7/2023', 'PZ/@numer/2023', 7, 'FV/2023/03/118', '2023-03-10', '2023-03-10', '2023-03-10 08:30',
        1, 4, NULL, 'ORLEN PALIWA', 'sp. z o.o.', 'Płock', '774-000-14-54', 162601.63, 200000.00),
    (202, 307, 'PZ/8/2023', 'PZ/@numer/2023', 8, 'F/3321/23', '2023-06-01', '2023-06-01', '2023-06-01 12:00',
        1, 5, NULL, 'LOTOS PALIWA', '', 'Gdańsk', '583-000-11-90', 81300.81, 100000.00),
    (203, 307, 'PZ/9/2023', 'PZ/@numer/2023', 9, 'FV/2023/07/004', '2023-07-03', '2023-07-03', '2023-07-03 09:00',
        1, 4, NULL, 'ORLEN PALIWA', 'sp. z o.o.', 'Płock', '774-000-14-54', 40650.41, 50000.00);

INSERT INTO cdn.TraElem (TrE_TrEID, TrE_TrNId, TrE_Lp, TrE_TwrKod, TrE_TwrNazwa, TrE_IloscJM, TrE_Jm, TrE_JmZ,
        TrE_KodCN, TrE_Stawka, TrE_CenaT, TrE_WartoscZakupu) VALUES
    (2001, 201, 1, 'ON', 'Olej napędowy', 30000, 'l', 'l', '27101943', 23, 5.42, 162601.63),
    (2002, 202, 1, 'ON', 'Olej napędowy', 15000, 'l', 'l', '27101943', 23, 5.42, 81300.81),
    (2003, 203, 1, 'ON', 'Olej napędowy', 7500, 'l', 'l', '27101943', 23, 5.42, 40650.41);
