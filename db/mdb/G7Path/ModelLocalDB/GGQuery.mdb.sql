-- GGQuery.mdb, the model of the deferred-query queue of 074_GGQuery (installed in GLocalPath\LOCALDB,
-- copied to LOCALDB\<season> and registered as DSN GGQuery<season> by GGGQuery.Init): each row a
-- statement (query) waiting to be run on the data source DSN, oldest InternalRef first.
CREATE TABLE Query (
  InternalRef DOUBLE NOT NULL PRIMARY KEY,
  DSN VARCHAR(64) NULL,
  query TEXT NULL
);
-- The version stamp G7Version (067) writes into every local database (UpdateVersionMDB).
CREATE TABLE IXNOREL (
  VersionNumber VARCHAR(20) NULL,
  VersionDate DATETIME NULL
);
INSERT INTO IXNOREL (VersionNumber, VersionDate) VALUES (NULL, NULL);
