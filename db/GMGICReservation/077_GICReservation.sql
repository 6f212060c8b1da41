-- GICReservation's message file (Message\GMGICReservation.mdb): domain 0 the follow-up.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES (0, 0, 'Groupe'), (0, 1, 'personnes');
