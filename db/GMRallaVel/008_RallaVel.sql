-- RallaVel's message file (Message\GMRallaVel.mdb): 0 the contract type's name, 1 errors, 4 the
-- contract window (mdiContract's ELabel).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Contrat de réservation'),
  (1, 0, 'Contrat introuvable'),
  (4, 8, 'Groupe de prix de vente'),
  (4, 9, 'Identification'),
  (4, 10, 'Facturation'),
  (4, 11, 'Par ressource'),
  (4, 12, 'Par groupe'),
  (4, 13, 'Prix'),
  (4, 14, 'Durée'),
  (4, 15, 'Groupe de prix de facturation'),
  (4, 16, 'TVA');
