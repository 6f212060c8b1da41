-- GTSKRental (054): its message file (Message\GMGTSKRental.mdb, DSN GMGTSKRental). Domains:
-- GDeclaration.EUIRentalDomain (1 GGlobal: 0 no serial port), then Messages.mObjects (2 port: 1 open;
-- 3 status: 0 unknown status).
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Aucun port série dans GTSKRental.ini [Ports]'), (2, 1, 'Port ouvert'), (3, 0, ' Statut inconnu');
