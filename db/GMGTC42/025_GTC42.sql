-- GTC42's message file (Message\GMGTC42.mdb): domain 0 (EGTC42Domain.EConfigTest) the test window's
-- texts, domain 1 (EGGTC42) the driver's errors (GGTC42.EError).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Test du terminal TC42'),
  (0, 1, 'Lire une carte'),
  (0, 2, 'Ecrire la carte'),
  (0, 3, 'Ejecter'),
  (0, 4, 'Afficher'),
  (0, 5, 'Saisir un code'),
  (0, 6, 'Fermer'),
  (0, 7, 'Commande réussie'),
  (0, 8, 'Echec :'),
  (1, 0, 'Erreur de communication avec le terminal TC42'),
  (1, 1, 'Aucune carte insérée'),
  (1, 2, 'Erreur de lecture de la carte'),
  (1, 3, 'Erreur d''écriture de la carte'),
  (1, 4, 'La carte n''a pas été retirée'),
  (1, 5, 'Impossible d''ouvrir le port du terminal TC42');
