-- GHobbies' message file (Message\GMGHobbies.mdb): 7 the card type.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (7, 0, 'Carte multi-activités'), (7, 1, 'Ce n''est pas une carte multi-activités');
