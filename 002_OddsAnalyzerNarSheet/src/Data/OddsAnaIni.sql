-- Settings file <appPath>/OddsAnaIni.mdb (a SQLite file for the ADODB stand-in).
CREATE TABLE T_ini (
    iniGridKoumoku TEXT,
    iniGridMoto TEXT,
    iniGraphMode TEXT,
    iniGraphKoumoku TEXT,
    sikiiTokuhyou1 REAL,
    sikiiTokuhyou2 REAL,
    sikiiZyuni1 REAL,
    sikiiZyuni2 REAL,
    sikiiHensaChi1 REAL,
    sikiiHensaChi2 REAL,
    sikiiHensaChiNouryoku1 REAL,
    sikiiHensaChiNouryoku2 REAL
);
