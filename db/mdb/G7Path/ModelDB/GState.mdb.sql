-- GState.mdb, the states database of 065_GSTATE (DSN GState, registered by GGState.Init on
-- GPath\DB\GState.mdb): the insurance split per duration (RepAssurance), the value of a day with and
-- without insurance per price group (ValJourAss), and the work tables the GUIState journals fill
-- and their reports read (TableTempo, InsuredDays; JournalTmp is made at run time).
CREATE TABLE RepAssurance (
  duree INTEGER NOT NULL PRIMARY KEY,
  CLUBAdulte DOUBLE NULL,
  STGMAdulte DOUBLE NULL,
  STNFAdulte DOUBLE NULL,
  STGMEnfant DOUBLE NULL,
  CLUBEnfant DOUBLE NULL,
  STNFEnfant DOUBLE NULL
);
CREATE TABLE ValJourAss (
  PriceGroup_Code VARCHAR(5) NOT NULL PRIMARY KEY,
  ValAss DOUBLE NULL,
  ValSansAss DOUBLE NULL
);
CREATE TABLE TableTempo (
  duree INTEGER NOT NULL,
  PrixCLUBAdulte DOUBLE NULL,
  PrixCLUBEnfant DOUBLE NULL,
  PrixSTGMAdulte DOUBLE NULL,
  PrixSTGMEnfant DOUBLE NULL,
  PrixSTNFAdulte DOUBLE NULL,
  PrixSTNFEnfant DOUBLE NULL,
  MontantA DOUBLE NULL,
  MontantE DOUBLE NULL,
  QuantiteA INTEGER NULL,
  QuantiteE INTEGER NULL
);
CREATE TABLE InsuredDays (
  DateAnalyse DATETIME NOT NULL,
  Montant DOUBLE NULL,
  QteAss INTEGER NULL,
  QteNonAss INTEGER NULL,
  QteTotale INTEGER NULL
);
