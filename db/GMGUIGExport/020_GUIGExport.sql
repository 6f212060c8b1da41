-- GUIGExport's message file (Message\GMGUIGExport.mdb): the texts of its windows by domain
-- (GDeclaration.EUIExportDomain: 1 frmMain, 2 frmConnect, 3 frmConfig) and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, '&Fichier'),
  (1, 2, '&Configuration'),
  (1, 3, '&Quitter'),
  (1, 4, '&Définition'),
  (1, 5, '&Sommaire de l''aide'),
  (1, 6, '&A propos'),
  (1, 7, 'Configuration'),
  (1, 8, 'Liste des lots d''export'),
  (2, 1, '&OK'),
  (2, 2, '&Annuler'),
  (2, 3, '&Mot de passe :'),
  (2, 4, '&Code :'),
  (2, 5, 'Utilisateur'),
  (2, 6, 'Code &exploitant :'),
  (3, 1, 'Configuration de l''export'),
  (3, 2, 'Dossier des fichiers :'),
  (3, 3, 'Image de fond :'),
  (3, 4, '&OK'),
  (3, 5, '&Annuler');
