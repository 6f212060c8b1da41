-- GAdmin.mdb, the administration model that 067_G7Version copies to <GCurrentPath>\Admin on a first
-- install (UpdateSeasonDate then sets the season's dates; UpdateVersionMDB stamps IXNOREL).
CREATE TABLE Season (
  StartDate DATETIME NULL,
  EndDate DATETIME NULL
);
INSERT INTO Season (StartDate, EndDate) VALUES (NULL, NULL);
CREATE TABLE IXNOREL (
  VersionNumber VARCHAR(20) NULL,
  VersionDate DATETIME NULL
);
INSERT INTO IXNOREL (VersionNumber, VersionDate) VALUES (NULL, NULL);
