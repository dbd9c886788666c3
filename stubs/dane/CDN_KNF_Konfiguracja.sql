-- Configuration catalog of the SQL Server stand-in: the companies and the operators.
CREATE TABLE CDN.Bazy (Baz_BazId INTEGER PRIMARY KEY, Baz_Nazwa TEXT COLLATE NOCASE, Baz_NazwaBazy TEXT COLLATE NOCASE);
CREATE TABLE CDN.Operatorzy (Ope_OpeId INTEGER PRIMARY KEY, Ope_Kod TEXT COLLATE NOCASE, Ope_Haslo TEXT);
INSERT INTO CDN.Bazy VALUES (1, 'Firma Demo', 'CDN_Firma_Demo'), (2, 'Firma Archiwalna', 'CDN_Firma_Archiwalna');
INSERT INTO CDN.Operatorzy VALUES (1, 'ADMIN', '');
