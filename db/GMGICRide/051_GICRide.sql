-- GICRide's message file (Message\GMGICRide.mdb): domain 0 the follow-up, 1 the settings dialog.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Passage'), (1, 0, 'Configuration des contrats passage'), (1, 1, 'Facturation par groupe de prix');
