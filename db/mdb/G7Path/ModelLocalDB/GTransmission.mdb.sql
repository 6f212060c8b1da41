-- GTransmission.mdb, the transmission settings model (MODELLOCALDB, copied to LOCALDB by
-- 067_G7Version, which added UseFtp in 5.1 and widened NetworkPath in 11.0).
CREATE TABLE TransmissionConfig (
  NetworkPath VARCHAR(128) NULL,
  UseFtp BIT NOT NULL DEFAULT 0
);
CREATE TABLE IXNOREL (
  VersionNumber VARCHAR(20) NULL,
  VersionDate DATETIME NULL
);
INSERT INTO IXNOREL (VersionNumber, VersionDate) VALUES (NULL, NULL);
-- The cash states sent to the central site (121_GTransmission: GT.FindAccountState), with the
-- position and accounting date they were sent under.
CREATE TABLE AccountState (
  CompanyCode VARCHAR(5) NOT NULL,
  InternalRef VARCHAR(20) NOT NULL,
  PositionNumber INTEGER NULL,
  AccountingDate DATETIME NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
