-- GUICheckUpdate's message file (Message\GMGUICheckUpdate.mdb): domain 0 the program (what it hands
-- to GuiUpdate, the download header), 1 the download window, 2 the main window.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 1, 'Mise à jour en cours...'),
  (0, 2, 'Mise à jour terminée : version'),
  (0, 3, 'La mise à jour a échoué'),
  (0, 4, 'Mise à jour de Flexible'),
  (0, 5, 'Téléchargement'),
  (1, 0, 'Téléchargement des mises à jour'),
  (2, 0, 'Recherche des mises à jour'),
  (2, 1, 'Version installée :'),
  (2, 2, 'Dernière version :'),
  (2, 3, 'aucune'),
  (2, 4, 'Installer');
