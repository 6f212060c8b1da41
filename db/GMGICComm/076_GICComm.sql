-- GICComm's message file (Message\GMGICComm.mdb): domain 0 the follow-up, 1 the settings dialog, 2 the ticket list.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Com'), (0, 1, 'Surcommission'), (1, 0, 'Configuration des contrats commission'), (2, 0, 'Produits');
