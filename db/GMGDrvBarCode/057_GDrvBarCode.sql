-- GDrvBarCode's message file (Message\GMGDrvBarCode.mdb): domain 0 its test window
-- (frmConfigureAndTest), 1 the barcode input (frmReadBarCode), 2 the reader's errors.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Test du lecteur de codes-barres'),
  (0, 1, 'Code-barres'),
  (0, 2, 'Lire'),
  (0, 3, 'Fermer'),
  (0, 4, 'Aucune permission sur ce code-barres'),
  (0, 5, 'Code-barres illisible :'),
  (1, 0, 'Lecture d''un code-barres'),
  (1, 1, 'Scannez ou tapez le code-barres :'),
  (1, 2, 'OK'),
  (1, 3, 'Annuler'),
  (2, 0, 'Lecture du code-barres annulée');
