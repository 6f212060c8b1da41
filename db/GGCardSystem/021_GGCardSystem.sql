-- The card-system database (DSN GGCardSystem, GGCardSystem.ini [Database] GGCardSystem): each
-- company's card systems (ECardSystem: 1 G7 magnetic card, 2 G7 key card, 3 loyalty barcode, 4
-- loyalty key card) and the card types each takes, with their default management model and
-- printing format. GGGCardSystem.InitAfterConnect adds a company's rows at its first login.
CREATE TABLE CardSystem (
  CompanyCode varchar(10) NOT NULL, Code int NOT NULL, Label varchar(50) NULL,
  PrintingFormatCode varchar(10) NULL, ViewSupportCode varchar(10) NULL, DefaultCardType int NULL,
  DefaultEndValidity timestamp NULL, WriteClientId smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE CardSystemCardType (
  CompanyCode varchar(10) NOT NULL, CardSystem_Code int NOT NULL, CardType int NOT NULL,
  DefaultMMCode varchar(10) NULL, PrintingFormatCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, CardSystem_Code, CardType)
);
