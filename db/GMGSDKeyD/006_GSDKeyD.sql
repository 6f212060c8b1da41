-- GSDKeyD's message file (Message\GMGSDKeyD.mdb): domain 3 the labels of a chip's details
-- (GKDEncode.GetSerialNumberInfo).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (3, 0, 'Puce'),
  (3, 1, 'Fabricant de la puce'),
  (3, 2, 'Taille (octets)'),
  (3, 7, 'Fabricant');
