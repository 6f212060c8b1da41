-- GuiKtReader.mdb, 043_GUIKTReader's message database beside its exe (CMessage in God.vb): one text
-- per domain and code in a column per language of Global.Languages.
CREATE TABLE Message (
  Domain INTEGER NOT NULL,
  Code INTEGER NOT NULL,
  French MEMO NULL,
  English MEMO NULL,
  Spanish MEMO NULL,
  Catalan MEMO NULL,
  PRIMARY KEY (Domain, Code)
);
-- Domains (Global.EDomain): 0 frmMain, 1 frmConfig, 2 frmDownload, 3 KTComm, 4 SD370; codes are each
-- module's EMsg. A missing English text falls back to the French one.
INSERT INTO Message (Domain, Code, French, English) VALUES
  (0, 0, 'Chargement des terminaux KT', 'KT terminal loader'),
  (0, 1, '&Programme', '&Program'),
  (0, 2, '&Terminal KT', '&Key terminal'),
  (0, 3, '&A propos', '&About'),
  (0, 4, '&Configuration', '&Settings'),
  (0, 5, '&Quitter', '&Quit'),
  (0, 6, '&Chargement', '&Download'),
  (1, 0, 'Configuration', 'Settings'),
  (1, 1, 'Port série', 'Serial port'),
  (1, 2, 'Langue', 'Language'),
  (1, 3, 'OK', 'OK'),
  (1, 4, 'Annuler', 'Cancel'),
  (2, 0, 'Chargement du terminal KT', 'Key terminal download'),
  (2, 1, 'Envoyer', 'Send'),
  (2, 2, 'Quitter', 'Quit'),
  (2, 3, 'Choisissez au moins une dalle', 'Choose at least one pool'),
  (2, 4, 'Chargement terminé', 'Download complete'),
  (3, 0, 'Impossible d''ouvrir le port série', 'Cannot open the serial port'),
  (4, 0, 'Connexion impossible à la base SD370', 'Cannot connect to the SD370 database'),
  (4, 1, 'La base SD370 ne contient aucun poste', 'The SD370 database holds no station'),
  (4, 2, 'Trop de données pour le terminal KT', 'Too much data for the key terminal');
