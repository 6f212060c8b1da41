-- GUIDongle's message file (Message\GMGuiDongle.mdb): domain 0 the dongle window (frmDongle's
-- ELabel), domain 1 the password window (frmConnect's ELabel).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Clé de protection'),
  (0, 1, 'Numéro de la clé'),
  (0, 2, 'Code société'),
  (0, 3, 'Site avec vente'),
  (0, 4, 'Site sans vente'),
  (0, 5, 'Lire la clé'),
  (0, 6, 'Programmer la clé'),
  (0, 7, 'La clé a été programmée'),
  (1, 0, 'Connexion'),
  (1, 1, 'Mot de passe'),
  (1, 2, 'Mot de passe incorrect');
