-- GControlSale.mdb, the control-sale model: 068_GAdmin copies it to <GLocalPath>\LocalDB\<season>
-- (ini [Database] GControlSale) and reads and writes CCashState through GMDBDAO; 067_G7Version
-- adds Comment to older copies (15.0) and stamps IXNOREL.
CREATE TABLE CCashState (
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
  ControlState SMALLINT NULL,
  IsAjusted BIT NULL,
  Comment VARCHAR(128) NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE IXNOREL (
  VersionNumber VARCHAR(20) NULL,
  VersionDate DATETIME NULL
);
INSERT INTO IXNOREL (VersionNumber, VersionDate) VALUES (NULL, NULL);
