-- GGExport's message file (Message\GMGGExport.mdb) by domain (GDeclaration.EGGExportDomain:
-- 1 the objects' names, 2 the list windows, 3 the errors and the log's lines) and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, 'Lots d''export'),
  (1, 2, 'Exports'),
  (2, 1, 'Enregistrer'),
  (2, 2, 'Lancer'),
  (2, 3, 'Fermer'),
  (2, 4, 'Enregistré'),
  (2, 5, 'terminé'),
  (2, 6, 'en échec'),
  (3, 1, 'Lot d''export introuvable'),
  (3, 2, 'Export'),
  (3, 3, 'Echec de l''export');
