-- GDrvTM88's message file (Message\GMGDrvTM88.mdb): domain 0 the texts of its configure-and-test window (frmConfigureAndTest.EGDrvTM88CFG).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Test de l''imprimante'),
  (0, 1, 'Imprimer le test'),
  (0, 2, 'Fermer'),
  (0, 3, 'TEST');
