-- BraleDor's message file (Message\GMBraleDor.mdb): 0 the contract type's name and the contract
-- window's texts, 1 errors, 4 the print choices (list, one sheet per contract), 5 the contract
-- list report, 6 the contract sheet.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Contrat de journées'),
  (0, 8, 'Groupe de prix de vente'),
  (0, 9, 'Identification'),
  (0, 10, 'Vente'),
  (0, 11, 'Nombre de jours'),
  (0, 12, 'Billet journée'),
  (0, 13, 'Six jours'),
  (1, 0, 'Contrat introuvable'),
  (4, 0, 'Liste des contrats'),
  (4, 1, 'Fiche de chaque contrat'),
  (5, 0, 'Liste des contrats de journées'),
  (6, 0, 'Contrat de journées'),
  (6, 1, 'Edité le'),
  (6, 4, 'Client'),
  (6, 6, 'Vente'),
  (6, 7, 'Groupe de prix'),
  (6, 8, 'Facturation'),
  (6, 9, 'Nombre de jours'),
  (6, 10, 'Billet'),
  (6, 11, 'Six jours');
