-- GUIState (019): its message file (Message\GMGUIState.mdb, DSN GMGUIState). Domains: 1 the main
-- window's title and menus (MDIaccueil.ELabel), 3 the copyright line of the split report.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Etats'),
  (1, 1, 'Répartitions'),
  (1, 2, 'Répartition des assurances par organismes'),
  (1, 3, 'Répartition des assurances par caisse'),
  (1, 4, 'Tarifs'),
  (1, 5, 'Tarifs des répartitions par organismes'),
  (1, 6, 'Tarifs des titres'),
  (1, 7, 'Quitter'),
  (3, 0, 'Etats de répartition des assurances');
