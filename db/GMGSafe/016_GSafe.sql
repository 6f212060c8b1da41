-- GSafe's message file (Message\GMGSafe.mdb): its texts by domain (GDeclaration.EGSDomain) and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (2, 0, 'Le code du profil est obligatoire'),
  (2, 1, 'La société du profil est obligatoire'),
  (2, 2, 'Le libellé du profil est obligatoire'),
  (2, 3, 'Ce profil n''a pas accès à ce service'),
  (3, 0, 'Le code du service est obligatoire'),
  (3, 1, 'Le libellé du service est obligatoire');
