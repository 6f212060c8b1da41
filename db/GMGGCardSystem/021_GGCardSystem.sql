-- GGCardSystem's message file (Message\GMGGCardSystem.mdb): by domain, 1 the labels the card systems
-- are created with (codes 1 to 4, ECardSystem) and the prompt of a private card reader (code 0,
-- GDevice's EMessageNo.EMNInsertCardPrivate), 2 the key card reader's prompts (EMNInsertCardLoyalty).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Insérez la carte'), (1, 1, 'Cartes magnétiques'), (1, 2, 'Cartes à clé'),
  (1, 3, 'Fidélité code-barre'), (1, 4, 'Fidélité carte à clé'),
  (2, 0, 'Posez la carte sur le lecteur'), (2, 1, 'Insérez la carte à l''avant');
