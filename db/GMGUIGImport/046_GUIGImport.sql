-- GUIGImport's message file (Message\GMGUIGImport.mdb): the texts of its windows by domain
-- (1 the main window's menus and tool tips, 2 frmConnect, 3 frmConfig, as GDeclaration.EUIExportDomain numbers them)
-- and code.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (2, 1, '&OK'),
  (2, 2, '&Annuler'),
  (2, 3, '&Mot de passe :'),
  (2, 4, '&Code :'),
  (2, 5, 'Utilisateur'),
  (2, 6, 'Code &exploitant :'),
  (3, 1, 'Configuration de l''import'),
  (3, 2, 'Dossier des fichiers :'),
  (3, 3, 'Image de fond :'),
  (3, 4, '&OK'),
  (3, 5, '&Annuler'),
  (1, 1, '&Configuration'),
  (1, 2, '&A propos'),
  (1, 3, '&Quitter'),
  (1, 4, '&Sommaire de l''aide'),
  (1, 5, '&Définition'),
  (1, 12, '&Fichier'),
  (1, 13, 'Configuration'),
  (1, 14, 'Liste des lots d''import');
