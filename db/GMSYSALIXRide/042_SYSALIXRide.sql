-- SYSALIXRide's message file (Message\GMSYSALIXRide.mdb): 0 the contract type's name, 1 errors,
-- 3 the contract window (mdiContract's ELabel), 4 the contract list report.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Contrat de passages'),
  (1, 0, 'Contrat introuvable'),
  (3, 1, 'Groupes de prix'),
  (3, 2, 'Groupes de prix du contrat'),
  (3, 3, 'Vente'),
  (3, 4, 'Facturation'),
  (3, 5, 'Groupe de valorisation'),
  (3, 6, 'Groupe de facturation'),
  (3, 7, 'Groupe de prix'),
  (3, 8, 'Société'),
  (3, 9, 'Utilisé'),
  (3, 10, 'Groupe de valorisation'),
  (3, 11, 'Par jour'),
  (3, 12, 'Par billet'),
  (3, 13, 'Facturation des passages'),
  (3, 14, 'Un groupe de prix du contrat ne peut valoriser : %1'),
  (4, 0, 'Liste des contrats de passages'),
  (4, 1, 'Client'),
  (4, 2, 'Groupe de facturation'),
  (4, 3, 'Groupe de valorisation'),
  (4, 4, 'Vente'),
  (4, 5, 'Facturation'),
  (4, 6, 'Groupe de prix de vente');
