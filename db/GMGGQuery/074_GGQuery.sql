-- GGQuery (074): its message file (Message\GMGGQuery.mdb, DSN GMGGQuery). Domain 0 (GMQuery): 0 the
-- queued query could not be read.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES (0, 0, 'Lecture de la requête en attente impossible');
