-- Day file <appPath>/DB/<yyMMdd>OddsFile.nar (a SQLite file for the ADODB stand-in).
-- R_code is the venue name (2 characters), yyMMdd and the race number (2 digits).
-- Number fields default to 0, as Access number fields do: the operator's tool adds races with
-- only R_code and R_stime.
CREATE TABLE T_RaceTime (R_code TEXT, R_date DATETIME, R_stime TEXT, R_tousuu INTEGER DEFAULT 0, R_siba INTEGER DEFAULT 0, R_kyori INTEGER DEFAULT 0, R_name TEXT);
CREATE TABLE T_ReadOdds (R_code TEXT, timeNo INTEGER, R_date DATETIME);
CREATE TABLE T_Uma (R_code TEXT, U_no INTEGER, U_name TEXT, U_waku INTEGER, anaHensaChi REAL, hensaChiRank TEXT, SirusiNew TEXT);
CREATE TABLE T_TokuhyoRitu (R_code TEXT, tarNo INTEGER, timeNo INTEGER,
    rituTansyo REAL, rituHukusyo REAL, rituUmaHuku REAL, rituUmaTan REAL, rituSanrenHuku REAL, rituSanrenTan REAL, rituWide REAL,
    hensaTansyo REAL, hensaHukusyo REAL, hensaUmaHuku REAL, hensaUmaTan REAL, hensaSanrenHuku REAL, hensaSanrenTan REAL, hensaWide REAL,
    zyuniTansyo REAL, zyuniHukusyo REAL, zyuniUmaHuku REAL, zyuniUmaTan REAL, zyuniSanrenHuku REAL, zyuniSanrenTan REAL, zyuniWide REAL);
CREATE TABLE T_OddsTansyo (R_code TEXT, tarNo INTEGER, timeNo INTEGER, oddsTansyo REAL, oddsHukusyo01 REAL, oddsHukusyo02 REAL);
CREATE TABLE T_OddsUmaHuku (R_code TEXT, tarNo01 INTEGER, tarNo02 INTEGER, timeNo INTEGER, oddsUmaHuku REAL);
CREATE TABLE T_OddsUmaTan (R_code TEXT, tarNo01 INTEGER, tarNo02 INTEGER, timeNo INTEGER, oddsUmaTan REAL);
CREATE TABLE T_OddsWide (R_code TEXT, tarNo01 INTEGER, tarNo02 INTEGER, timeNo INTEGER, oddsWide01 REAL, oddsWide02 REAL);
CREATE TABLE T_OddsSanrenHuku (R_code TEXT, tarNo01 INTEGER, tarNo02 INTEGER, tarNo03 INTEGER, timeNo INTEGER, oddsSanrenHuku REAL);
CREATE TABLE T_OddsSanrenTan (R_code TEXT, tarNo01 INTEGER, tarNo02 INTEGER, tarNo03 INTEGER, timeNo INTEGER, oddsSanrenTan REAL);
