-- GTIngenico's message file (Message\GMGTIngenico.mdb): domain 0 the terminal's titles, domain 1
-- the engine's errors (GTEngine), domain 2 the wait window (frmPause).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 4, 'Terminal de paiement'),
  (1, 6, 'Impossible d''ouvrir le port du terminal de paiement'),
  (1, 7, 'Le terminal de paiement ne répond pas'),
  (2, 0, 'Paiement en cours sur le terminal...'),
  (2, 1, 'Annuler');
