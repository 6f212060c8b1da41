-- GPicture's message file (Message\GMGPicture.mdb): the texts of its windows by domain
-- (GDeclaration.EGDDomain: 1 frmPhoto, 2 frmPhotoClient) and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'OK'),
  (1, 1, 'Annuler'),
  (1, 2, 'Annuler l''opération'),
  (1, 3, 'Caméra'),
  (1, 4, 'Contrôle'),
  (1, 5, 'Photo à imprimer'),
  (1, 6, 'Prendre la photo'),
  (1, 9, 'Tout annuler'),
  (2, 0, 'Photo du client'),
  (2, 1, 'OK'),
  (2, 2, 'Annuler'),
  (2, 3, 'Prendre la photo'),
  (2, 6, 'Photo du client'),
  (2, 7, 'La photo prise n''est pas enregistrée. Voulez-vous quitter ?');
