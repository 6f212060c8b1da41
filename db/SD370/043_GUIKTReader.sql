-- Stand-in for the SD370 access-control server's dictionary, which GUIKTReader (043) reads by ODBC
-- DSN SD370 to load the key terminals: stations (PPO), pools (PPV), real keys (KRE), free keys
-- (KLI, by kind wety: 51 state mask, 53 or 2 studios, 54 groups) and studio keys (KSK); a few rows
-- of a small site.
CREATE TABLE PPO (
  ponr smallint NOT NULL PRIMARY KEY,
  gsnr smallint NULL,
  pobz varchar(40) NULL
);
CREATE TABLE PPV (
  ponr smallint NOT NULL,
  spnr smallint NOT NULL,
  PRIMARY KEY (ponr, spnr)
);
CREATE TABLE KRE (
  ponr smallint NOT NULL,
  rekn smallint NULL,
  kpbz varchar(40) NULL
);
CREATE TABLE KSK (
  sknr int NOT NULL PRIMARY KEY,
  skbz varchar(40) NULL
);
CREATE TABLE KLI (
  ponr smallint NOT NULL,
  likn smallint NOT NULL,
  ktbz varchar(40) NULL,
  wety smallint NULL,
  gsst smallint NULL,
  s1nr int NULL, s2nr int NULL, s3nr int NULL, s4nr int NULL, s5nr int NULL, s6nr int NULL, s7nr int NULL,
  g1nr smallint NULL, g2nr smallint NULL, g3nr smallint NULL, g4nr smallint NULL, g5nr smallint NULL, g6nr smallint NULL,
  g2bi smallint NULL, g3bi smallint NULL, g4bi smallint NULL, g5bi smallint NULL, g6bi smallint NULL,
  PRIMARY KEY (ponr, likn)
);
INSERT INTO PPO (ponr, gsnr, pobz) VALUES (1, 10, 'Télésiège Sud'), (2, 20, 'Caisse Nord');
INSERT INTO PPV (ponr, spnr) VALUES (1, 100), (2, 200);
INSERT INTO KRE (ponr, rekn, kpbz) VALUES (1, 5, 'Clé réelle');
INSERT INTO KSK (sknr, skbz) VALUES (4, 'Studio A');
INSERT INTO KLI (ponr, likn, ktbz, wety, gsst) VALUES (1, 7, 'Forfait jour', 51, 3);
INSERT INTO KLI (ponr, likn, ktbz, wety, s1nr) VALUES (1, 8, 'Studio', 53, 4);
INSERT INTO KLI (ponr, likn, ktbz, wety, g1nr, g2nr, g2bi) VALUES (2, 9, 'Groupe', 54, 1, 2, 1);
