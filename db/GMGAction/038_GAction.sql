-- GAction's message file (Message\GMGAction.mdb), by domain (GDeclaration.EGACTDomain): 5 the card type.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (5, 0, 'Carte action'), (5, 1, 'Ce n''est pas une carte action');
