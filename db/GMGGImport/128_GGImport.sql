-- GGImport's message file (Message\GMGGImport.mdb) by domain (GDeclaration.EGGImportDomain:
-- 1 the objects' names, 2 the list windows, 3 the errors and the log's lines) and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, 'Lots d''import'),
  (1, 2, 'Imports'),
  (1, 3, 'Lignes'),
  (1, 4, 'Constructeurs'),
  (1, 5, 'Traductions'),
  (2, 1, 'Enregistrer'),
  (2, 2, 'Lancer'),
  (2, 3, 'Fermer'),
  (2, 4, 'Enregistré'),
  (2, 5, 'terminé'),
  (2, 6, 'en échec'),
  (3, 1, 'Lot d''import introuvable'),
  (3, 2, 'Import introuvable'),
  (3, 3, 'Import'),
  (3, 4, 'Ligne rejetée'),
  (3, 5, 'Pas de traduction'),
  (3, 6, 'Fichier introuvable');
