-- Stand-in for SQL Server used only on this machine: Optima's cdn tables (only the columns MisaLin
-- and the Optima stand-in use) with a small seed. Run on a connection where the cdn file is attached as cdn.

CREATE TABLE IF NOT EXISTS cdn.Magazyny (
  Mag_MagId int PRIMARY KEY, Mag_Symbol nvarchar(20) NOT NULL DEFAULT '', Mag_Nazwa nvarchar(50) NOT NULL DEFAULT '');
INSERT OR IGNORE INTO cdn.Magazyny VALUES
  (1, 'MAGAZYN', 'Magazyn główny'),
  (2, 'SILOS1', 'Silos zbożowy nr 1'),
  (3, 'SILOS2', 'Silos zbożowy nr 2');

CREATE TABLE IF NOT EXISTS cdn.Kontrahenci (
  Knt_KntID int PRIMARY KEY, Knt_Kod nvarchar(50) NOT NULL DEFAULT '',
  Knt_Nazwa1 nvarchar(50) NOT NULL DEFAULT '', Knt_Nazwa2 nvarchar(50) NOT NULL DEFAULT '', Knt_Nazwa3 nvarchar(50) NOT NULL DEFAULT '',
  Knt_NipPelny nvarchar(20) NOT NULL DEFAULT '', Knt_Nieaktywny int NOT NULL DEFAULT 0);
INSERT OR IGNORE INTO cdn.Kontrahenci VALUES
  (1, 'KOWALSKI', 'Gospodarstwo Rolne', 'Jan Kowalski', 'Wola Zbożowa 12', '712-100-20-30', 0),
  (2, 'NOWAK', 'Anna Nowak', '', '', '712-200-30-40', 0),
  (3, 'AGROPOL', 'Agropol Sp. z o.o.', 'ul. Polna 5', '21-100 Lubartów', '714-300-40-50', 0),
  (4, 'WIŚNIEWSKI', 'Piotr Wiśniewski', 'Kolonia Łąkowa 3', '', '712-400-50-60', 0),
  (5, 'ZAMKNIĘTY', 'Dawny Dostawca', '', '', '712-500-60-70', 1);

-- Goods groups (Twr_TwGGIDNumer): 7 = zboża, 12 = oleiste, 15 = inne.
CREATE TABLE IF NOT EXISTS cdn.Towary (
  Twr_TwrID int PRIMARY KEY, Twr_Kod nvarchar(50) NOT NULL DEFAULT '', Twr_Nazwa nvarchar(255) NOT NULL DEFAULT '',
  Twr_TwGGIDNumer int NOT NULL DEFAULT 0, Twr_Nieaktywny int NOT NULL DEFAULT 0);
INSERT OR IGNORE INTO cdn.Towary VALUES
  (1, 'PSZENICA', 'Pszenica konsumpcyjna', 7, 0),
  (2, 'ŻYTO', 'Żyto', 7, 0),
  (3, 'JĘCZMIEŃ', 'Jęczmień', 7, 0),
  (4, 'RZEPAK', 'Rzepak', 12, 0),
  (5, 'KUKURYDZA', 'Kukurydza', 15, 0),
  (6, 'OWIES', 'Owies', 7, 1),
  (7, 'PSZENŻYTO', 'Pszenżyto paszowe', 7, 0);

CREATE TABLE IF NOT EXISTS cdn.DefCeny (
  DfC_DfCID int PRIMARY KEY, DfC_Lp int NOT NULL, DfC_Nazwa nvarchar(50) NOT NULL DEFAULT '');
INSERT OR IGNORE INTO cdn.DefCeny VALUES (1, 1, 'Detaliczna'), (2, 2, 'Hurtowa 1');

-- TwC_Wartosc without NOT NULL: SQLite would pass it on to a price subquery's column, which then
-- could not hold the NULL of a goods item without that price (SQL Server does not do that).
CREATE TABLE IF NOT EXISTS cdn.TwrCeny (
  TwC_TwCID int PRIMARY KEY, TwC_TwrID int NOT NULL, TwC_TwCNumer int NOT NULL, TwC_Wartosc decimal(15,2) DEFAULT 0);
INSERT OR IGNORE INTO cdn.TwrCeny VALUES
  (1, 1, 1, 0.95), (2, 1, 2, 0.90),
  (3, 2, 1, 0.70), (4, 2, 2, 0.65),
  (5, 3, 1, 0.80), (6, 3, 2, 0.75),
  (7, 4, 1, 2.10), (8, 4, 2, 1.95),
  (9, 5, 1, 0.85), (10, 5, 2, 0.80),
  (11, 6, 1, 0.60), (12, 6, 2, 0.55),
  (13, 7, 1, 0.78), (14, 7, 2, 0.72);

-- DeA_CechaLp: the attribute's place (1..10) among the delivery features, 0 = not one of them.
CREATE TABLE IF NOT EXISTS cdn.DefAtrybuty (
  DeA_DeAId int PRIMARY KEY, DeA_Kod nvarchar(40) NOT NULL DEFAULT '', DeA_CechaLp int NOT NULL DEFAULT 0);
INSERT OR IGNORE INTO cdn.DefAtrybuty VALUES
  (1, 'WagaBrutto', 0), (2, 'Tara', 0), (3, 'NrRejestracyjny', 0),
  (4, 'Zapach', 0), (5, 'Szkodniki', 0), (6, 'Zanieczyszczenia', 0),
  (7, 'Białko', 1), (8, 'Wilgotność', 2), (9, 'Gęstość', 3), (10, 'LiczbaOpadania', 4),
  (11, 'Gluten', 5), (12, 'Kiełkowanie', 6), (13, 'NrProtokołu', 7), (14, 'Partia', 8), (15, 'Uwagi', 0);

-- Grains 1, 2, 3, 6, 7 have every attribute; rzepak (4) lacks Białko, LiczbaOpadania and Gluten;
-- kukurydza (5) has only the weights, the plate number, Wilgotność and the protocol fields.
CREATE TABLE IF NOT EXISTS cdn.TwrAtrybuty (
  TwA_TwAId INTEGER PRIMARY KEY AUTOINCREMENT, TwA_TwrId int NOT NULL, TwA_DeAId int NOT NULL, UNIQUE (TwA_TwrId, TwA_DeAId));
INSERT OR IGNORE INTO cdn.TwrAtrybuty (TwA_TwrId, TwA_DeAId)
  SELECT t.Twr_TwrID, a.DeA_DeAId FROM cdn.Towary t, cdn.DefAtrybuty a
  WHERE t.Twr_TwrID IN (1, 2, 3, 6, 7)
     OR (t.Twr_TwrID = 4 AND a.DeA_DeAId NOT IN (7, 10, 11))
     OR (t.Twr_TwrID = 5 AND a.DeA_DeAId IN (1, 2, 3, 8, 13, 14, 15))
  ORDER BY t.Twr_TwrID, a.DeA_DeAId;

CREATE TABLE IF NOT EXISTS cdn.DokDefinicje (
  DDf_DDfID int PRIMARY KEY, DDf_Symbol nvarchar(10) NOT NULL DEFAULT '', DDf_Klasa int NOT NULL DEFAULT 0, DDf_Nazwa nvarchar(100) NOT NULL DEFAULT '');
INSERT OR IGNORE INTO cdn.DokDefinicje VALUES
  (1, 'PW', 303, 'Przyjęcie wewnętrzne'),
  (2, 'PZ', 307, 'Przyjęcie zewnętrzne');

-- Documents: empty, for the Optima stand-in.
CREATE TABLE IF NOT EXISTS cdn.TraNag (
  Trn_TrnID INTEGER PRIMARY KEY AUTOINCREMENT, Trn_NumerPelny nvarchar(30) NOT NULL DEFAULT '',
  Trn_Rodzaj int NOT NULL DEFAULT 0, Trn_TypDokumentu int NOT NULL DEFAULT 0, Trn_DDfId int NOT NULL DEFAULT 0,
  Trn_DataDok datetime, Trn_NumerObcy nvarchar(256) NOT NULL DEFAULT '', Trn_PodID int NOT NULL DEFAULT 0, Trn_MagZrdId int NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS cdn.TraElem (
  TrE_TrEID INTEGER PRIMARY KEY AUTOINCREMENT, TrE_TrNID int NOT NULL, TrE_TwrId int NOT NULL,
  TrE_Ilosc decimal(15,4) NOT NULL DEFAULT 0, TrE_Cena decimal(15,4) NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS cdn.TraElemAtr (
  TrA_TrAID INTEGER PRIMARY KEY AUTOINCREMENT, TrA_TrEId int NOT NULL, TrA_DeAId int NOT NULL,
  TrA_Kod nvarchar(40) NOT NULL DEFAULT '', TrA_Wartosc nvarchar(1024) NOT NULL DEFAULT '');
-- Delivery features of a position (Cecha1..10 of its delivery).
CREATE TABLE IF NOT EXISTS cdn.TraDostawyCechy (
  TrD_TrDID INTEGER PRIMARY KEY AUTOINCREMENT, TrD_TrEId int NOT NULL, TrD_Lp int NOT NULL,
  TrD_DeAId int NOT NULL, TrD_Wartosc nvarchar(1024) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS cdn.PracEtaty (
  Pre_PreId INTEGER PRIMARY KEY AUTOINCREMENT, Pre_PraId int NOT NULL, Pre_DataDo datetime);
