-- GInvoicing's message file (Message\GMGInvoicing.mdb): its texts by domain and code.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Facture introuvable'),
  (1, 2, 'Facture en contrôle du client introuvable'),
  (4, 0, 'La société de la facture est obligatoire'),
  (4, 1, 'Le code de la facture est obligatoire');
