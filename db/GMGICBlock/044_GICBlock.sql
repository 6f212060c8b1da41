-- GICBlock's message file (Message\GMGICBlock.mdb): domain 0 the follow-up, 1 the settings dialog, 2 the ticket list.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'REMISE'), (0, 1, 'Remise'),
  (1, 0, 'Configuration des contrats bloc'), (1, 2, 'Facturation par groupe de prix'),
  (1, 3, 'Code TVA'), (1, 4, 'Produit'), (1, 5, 'Produits de remise'), (2, 0, 'Produits');
