-- GAdmin's message file (Message\GMGAdmin.mdb): domain 2 the control of sales (GControlSale's errors).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (2, 0, 'Le fichier de contrôle des ventes n''est pas valide'),
  (2, 1, 'Aucun fichier de contrôle des ventes sur le support'),
  (2, 2, 'Impossible de créer le répertoire temporaire'),
  (2, 3, 'Le fichier de contrôle des ventes est d''une autre saison');
