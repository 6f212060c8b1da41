-- GDrvXML's message file (Message\GMGDrvXML.mdb): domain 0 its settings and test window
-- (frmConfigureAndTest).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Imprimante XML'),
  (0, 1, 'Dossier des demandes enregistrées'),
  (0, 2, 'Parcourir...'),
  (0, 3, 'Enregistrer un test'),
  (0, 4, 'OK'),
  (0, 5, 'Annuler'),
  (0, 6, 'Test enregistré :'),
  (0, 7, 'Impossible d''enregistrer dans'),
  (0, 8, 'Demande de test');
