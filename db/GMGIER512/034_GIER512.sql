-- GIER512's message file (Message\GMGIER512.mdb): domain 0 the texts of its configure-and-test window (EGIER512CFG).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Test de l''imprimante IER 512'),
  (0, 1, 'Test'),
  (0, 2, 'Fermer'),
  (0, 3, 'Imprimer'),
  (0, 4, 'Arlequin 1'),
  (0, 5, 'Arlequin 2'),
  (0, 6, 'Arlequin 3'),
  (0, 7, 'Arlequin 4'),
  (0, 8, 'Arlequin 5'),
  (0, 9, 'Arlequin 6'),
  (0, 10, 'Arlequin 7'),
  (0, 11, 'Arlequin 8'),
  (0, 12, 'Arlequin 9'),
  (0, 13, 'Format d''impression'),
  (0, 14, 'Envoyer un fichier');
