-- Company catalog of the SQL Server stand-in: the tables and columns the program names, and a
-- small demo company. DeA_Typ: 1 goods, 2 contractor, 3 fixed asset / equipment;
-- DeA_Format: 1 text, 2 number, 3 list, 4 date (a Clarion day number).
CREATE TABLE CDN.Towary (Twr_TwrId INTEGER PRIMARY KEY, Twr_Kod TEXT COLLATE NOCASE, Twr_Nazwa TEXT COLLATE NOCASE, Twr_EAN TEXT COLLATE NOCASE, Twr_NumerKat TEXT COLLATE NOCASE, Twr_PLU TEXT COLLATE NOCASE);
CREATE TABLE CDN.Kontrahenci (Knt_KntId INTEGER PRIMARY KEY, Knt_Kod TEXT COLLATE NOCASE, Knt_Nazwa1 TEXT COLLATE NOCASE);
CREATE TABLE CDN.Trwale (SrT_SrTID INTEGER PRIMARY KEY, SrT_NrInwent TEXT COLLATE NOCASE, SrT_KodKreskowy TEXT COLLATE NOCASE, SrT_Nazwa TEXT COLLATE NOCASE);
CREATE TABLE CDN.Wyposazenie (Wyp_WypID INTEGER PRIMARY KEY, Wyp_NrInwent TEXT COLLATE NOCASE, Wyp_KodKreskowy TEXT COLLATE NOCASE, Wyp_Nazwa TEXT COLLATE NOCASE);
CREATE TABLE CDN.DefAtrybuty (DeA_DeAId INTEGER PRIMARY KEY, DeA_Kod TEXT COLLATE NOCASE, DeA_Typ INTEGER, DeA_Format INTEGER, DeA_Zalezny INTEGER DEFAULT 0);
CREATE TABLE CDN.DefAtrElem (DAE_DAEId INTEGER PRIMARY KEY, DAE_DeAId INTEGER, DAE_Wartosc TEXT COLLATE NOCASE, DAE_Lp INTEGER);
CREATE TABLE CDN.TwrAtrybuty (TwA_TwAId INTEGER PRIMARY KEY, TwA_TwrId INTEGER, TwA_DeAId INTEGER, TwA_WartoscTxt TEXT COLLATE NOCASE, TwA_Zalezny INTEGER DEFAULT 0);
CREATE TABLE CDN.TwrKntAtrybuty (TKA_TKAId INTEGER PRIMARY KEY, TKA_TwAId INTEGER, TKA_PodmiotTyp INTEGER, TKA_PodmiotId INTEGER, TKA_WartoscTxt TEXT COLLATE NOCASE);
CREATE TABLE CDN.KntAtrybuty (KnA_KnAId INTEGER PRIMARY KEY, KnA_PodmiotTyp INTEGER, KnA_PodmiotId INTEGER, KnA_DeAId INTEGER, KnA_WartoscTxt TEXT COLLATE NOCASE);
CREATE TABLE CDN.TrwaleAtrybuty (SrA_SrAId INTEGER PRIMARY KEY, SrA_SrTId INTEGER, SrA_WypID INTEGER, SrA_DeAId INTEGER, SrA_WartoscTxt TEXT COLLATE NOCASE);

INSERT INTO CDN.Towary VALUES (1, 'TWR001', 'Młotek stalowy', '5901234123457', 'KAT-01', '101'),
 (2, 'TWR002', 'Wkrętarka', '5901234123464', 'KAT-02', '102'),
 (3, 'TWR003', 'Piła ręczna', '5901234123471', 'KAT-03', '103');
INSERT INTO CDN.Kontrahenci VALUES (1, 'KNT001', 'Hurtownia Budowlana Sp. z o.o.'), (2, 'KNT002', 'Sklep Żelazny'), (3, 'KNT003', 'Jan Kowalski');
INSERT INTO CDN.Trwale VALUES (1, 'ST/001', '2000000000015', 'Samochód dostawczy'), (2, 'ST/002', '2000000000022', 'Serwer'), (3, 'ST/003', '2000000000039', 'Wózek widłowy');
INSERT INTO CDN.Wyposazenie VALUES (1, 'WYP/001', '3000000000014', 'Biurko'), (2, 'WYP/002', '3000000000021', 'Krzesło'), (3, 'WYP/003', '3000000000038', 'Drukarka');
INSERT INTO CDN.DefAtrybuty VALUES (1, 'KOLOR', 1, 1, 0), (2, 'WAGA', 1, 2, 0), (3, 'RABAT_KNT', 1, 1, 1), (4, 'KATEGORIA', 1, 3, 0),
 (5, 'BRANZA', 2, 1, 0), (6, 'DATA_UMOWY', 2, 4, 0), (7, 'LOKALIZACJA', 3, 1, 0), (8, 'OPIEKUN', 3, 1, 0);
INSERT INTO CDN.DefAtrElem VALUES (1, 4, 'Narzędzia', 1), (2, 4, 'Elektronarzędzia', 2);
INSERT INTO CDN.TwrAtrybuty VALUES (1, 1, 1, 'Czarny', 0), (2, 2, 2, '1.5', 0);
INSERT INTO CDN.KntAtrybuty VALUES (1, 1, 1, 5, 'Budownictwo'), (2, 1, 2, 6, '81467');
INSERT INTO CDN.TrwaleAtrybuty VALUES (1, 1, NULL, 7, 'Magazyn A'), (2, NULL, 1, 7, 'Biuro 12');
