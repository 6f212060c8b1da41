-- guiSale.mdb, the sale screen's local database model (GUISALE.INI [Database] GUISale), copied to
-- <GLocalPath>\LOCALDB\<season>: table SCashStateControl, one control row per cash state the cash
-- desk opened, which 068_GAdmin's control of sales reads (through 122_GGGUISale).
CREATE TABLE SCashStateControl (
  CompanyCode VARCHAR(5) NOT NULL,
  InternalRef VARCHAR(20) NOT NULL,
  UserCode VARCHAR(5) NULL,
  CashDeskCode VARCHAR(5) NULL,
  CashDeskModelCode VARCHAR(5) NULL,
  CreationDate DATETIME NULL,
  PositionNumber INTEGER NULL,
  AccountingDate DATETIME NULL,
  NumFirstTicket INTEGER NULL,
  NumLastTicket INTEGER NULL,
  Status SMALLINT NULL,
  TurnOver DOUBLE NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE IXNOREL (
  VersionNumber VARCHAR(20) NULL,
  VersionDate DATETIME NULL
);
INSERT INTO IXNOREL (VersionNumber, VersionDate) VALUES (NULL, NULL);
