-- GData's message file (Message\GMGData.mdb): its texts by domain (GDeclaration.EGDataDomain and the
-- combos' domains) and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Utilisateur inconnu'),
  (1, 1, 'Mot de passe incorrect'),
  (2, 0, 'Le code est obligatoire'),
  (2, 1, 'La société est obligatoire'),
  (2, 2, 'Le libellé est obligatoire'),
  (2, 3, 'Le nom est obligatoire'),
  (2, 4, 'Le type de groupe est obligatoire'),
  (2, 5, 'Le calendrier est obligatoire'),
  (2, 6, 'Le type est obligatoire'),
  (3, 0, 'Enregistrement introuvable'),
  (10, 0, 'Standard'),
  (10, 1, 'Bloc'),
  (10, 2, 'Commission'),
  (10, 3, 'Lit-jour'),
  (10, 4, 'Réservation'),
  (10, 5, 'Forfait randonnée'),
  (11, 1, 'Heures'),
  (11, 2, 'Jours');
