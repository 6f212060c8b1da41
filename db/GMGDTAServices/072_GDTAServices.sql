-- GDTAServices' message file (Message\GMGDTAServices.mdb): domain 1, the transaction service's texts.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Un produit lié ne peut pas être réservé seul');
