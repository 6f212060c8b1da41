-- GFreeTime's message file (Message\GMGFreeTime.mdb): 0 the card type.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Carte temps libre'), (0, 1, 'Ce n''est pas une carte temps libre');
