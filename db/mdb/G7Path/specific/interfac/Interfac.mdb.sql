-- Interfac.mdb: the accounting interface's settings and work table, read and written through DAO by
-- 003_facvt and 089_regvt (BaseInter.vb). facvt.ini/regvt.ini key path_db names its folder.
CREATE TABLE General (
  Nom VARCHAR(50) NOT NULL PRIMARY KEY,
  Valeur VARCHAR(255) NULL
);
CREATE TABLE DescPV (
  NumPV INTEGER NOT NULL,
  CodeG7 VARCHAR(5) NOT NULL,
  CodeInter VARCHAR(10) NULL
);
CREATE TABLE DescMode (
  NumReg INTEGER NOT NULL,
  CodeG7 VARCHAR(5) NOT NULL,
  CdeDev VARCHAR(5) NULL,
  CodeInter VARCHAR(10) NULL,
  DevInter VARCHAR(5) NULL
);
CREATE TABLE TabTmp (
  NumPV INTEGER NOT NULL,
  NumReg INTEGER NOT NULL,
  CodeCaisse VARCHAR(5) NOT NULL,
  DateRem DATETIME NOT NULL,
  Montant DOUBLE NULL,
  CodePv VARCHAR(10) NULL,
  CodeReg VARCHAR(5) NOT NULL,
  DevInter VARCHAR(5) NOT NULL,
  MontDev DOUBLE NULL
);
-- The interface's settings: the company whose payments go to the bank file (compagnie), the last day
-- sent (derdate, dd/mm/yyyy), the password that lets the first day be changed (mdp), the ticket group
-- of the credit notes (codeass) and the accounting company code that starts each day's total line
-- (soccompta). DescPV and DescMode, the site's sale points and payment modes with their interface
-- codes, are filled at installation.
INSERT INTO General (Nom, Valeur) VALUES ('compagnie', '1');
INSERT INTO General (Nom, Valeur) VALUES ('derdate', '31/12/2025');
INSERT INTO General (Nom, Valeur) VALUES ('mdp', 'interfac');
INSERT INTO General (Nom, Valeur) VALUES ('codeass', 'AVOIR');
INSERT INTO General (Nom, Valeur) VALUES ('soccompta', '999');
-- facvt (003): the tax code (GData Tax) of the rate whose amounts fill the first VAT block of each
-- invoice line of bilinf2.txt. derfact, the last validation date exported, is added by the first run.
INSERT INTO General (Nom, Valeur) VALUES ('TVA', 'NOR');
