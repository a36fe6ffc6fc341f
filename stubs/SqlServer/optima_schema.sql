-- Optima's tables for the SQL Server stand-in (stubs/SqlServer), with the columns that the program and the
-- Optima stand-in use; applied when the stand-in starts on a new data file. No documents are seeded.
CREATE TABLE CDN.TraNag (
TrN_TrNID int IDENTITY(1,1) NOT NULL,
TrN_NumerPelny nvarchar(30),
TrN_Rodzaj int NOT NULL DEFAULT 0,
TrN_TypDokumentu int NOT NULL DEFAULT 0,
TrN_Bufor int NOT NULL DEFAULT 0,
TrN_DataDok datetime,
TrN_RazemBrutto decimal(15,2) NOT NULL DEFAULT 0,
TrN_RazemBruttoWal decimal(15,2) NOT NULL DEFAULT 0,
TrN_Waluta nvarchar(3),
TrN_TaxFreePotwierdzony int NOT NULL DEFAULT 0,
TrN_DataPtwTaxFree datetime,
TrN_PodNazwa1 nvarchar(50), TrN_PodKraj nvarchar(50), TrN_PodMiasto nvarchar(40), TrN_PodNrDomu nvarchar(10),
TrN_PodNrLokalu nvarchar(10), TrN_PodUlica nvarchar(40), TrN_PodWojewodztwo nvarchar(40), TrN_PodAdres2 nvarchar(50),
TrN_PodGmina nvarchar(40), TrN_PodPoczta nvarchar(40), TrN_PodPowiat nvarchar(40), TrN_PodKodPocztowy nvarchar(10),
TrN_PodNipE nvarchar(20), TrN_PodNipKraj nvarchar(2),
CONSTRAINT PK_TraNag PRIMARY KEY CLUSTERED (TrN_TrNID)
);
CREATE TABLE CDN.TraElem (
TrE_TrEID int IDENTITY(1,1) NOT NULL,
TrE_TrNId int NOT NULL,
TrE_WartoscBruttoWal decimal(15,2) NOT NULL DEFAULT 0,
CONSTRAINT PK_TraElem PRIMARY KEY CLUSTERED (TrE_TrEID)
);
CREATE TABLE CDN.Firma (
Fir_FirID int IDENTITY(1,1) NOT NULL,
Fir_Numer int NOT NULL DEFAULT 0,
Fir_Opis nvarchar(100),
Fir_Wartosc nvarchar(255),
CONSTRAINT PK_Firma PRIMARY KEY CLUSTERED (Fir_FirID)
);
CREATE TABLE CDN.Kontrahenci (
Knt_KntId int IDENTITY(1,1) NOT NULL,
Knt_Kod nvarchar(20) NOT NULL,
Knt_NipE nvarchar(20),
Knt_Finalny int NOT NULL DEFAULT 0,
Knt_Nazwa1 nvarchar(50), Knt_Nazwa2 nvarchar(50), Knt_Nazwa3 nvarchar(50),
Knt_Ulica nvarchar(40), Knt_KodPocztowy nvarchar(10), Knt_Miasto nvarchar(40), Knt_Dodatkowe nvarchar(1024),
CONSTRAINT PK_Kontrahenci PRIMARY KEY CLUSTERED (Knt_KntId),
CONSTRAINT UQ_Kontrahenci_Kod UNIQUE (Knt_Kod)
);
INSERT INTO CDN.Kontrahenci (Knt_Kod) VALUES (N'!NIEOKREŚLONY!');
