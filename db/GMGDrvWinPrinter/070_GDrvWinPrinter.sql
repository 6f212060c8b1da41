-- GDrvWinPrinter's message file (Message\GMGDrvWinPrinter.mdb): domain 0 the texts of its test
-- window (frmConfigureAndTest).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Test de l''imprimante Windows'),
  (0, 1, 'Imprimante'),
  (0, 2, 'Imprimer une page de test'),
  (0, 3, 'Fermer'),
  (0, 4, 'Page de test');
