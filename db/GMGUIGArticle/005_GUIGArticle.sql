-- GUIGArticle (005): its message file (Message\GMGUIGArticle.mdb, DSN GMGUIGArticle; GUIGArticle.ini
-- [Database] Message). Domains (GDeclaration.EUIArticleDomain): 0 frmArticle, 1 frmConfig,
-- 2 mdiArticle, 4 frmConnect, 5 frmArticleList, 6 mdiHeel, 7 frmHeelList, 10 report criteria
-- (EReportCriteria), 11 include/exclude, 12 frmArticleBookList, 13 frmArticleBook, 14 frmNewModel,
-- 15 frmValue. A list's title is its code 0, its own buttons 1.., its columns 10...
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 1, '&Fichier'), (0, 2, '&Configuration'), (0, 3, '&Quitter'), (0, 4, '&Articles'), (0, 5, '&Talons'),
  (0, 6, '&Etats'), (0, 7, '&A propos de...'), (0, 8, '&Sommaire'), (0, 9, 'Configuration'), (0, 10, 'Articles'),
  (0, 11, 'Talons'), (0, 12, '&Nouveau livre des articles'), (0, 13, 'A partir d''un &modèle'),
  (1, 0, 'Configuration'), (1, 1, '&Image de fond :'),
  (2, 0, 'Article'), (2, 1, '&Modifier'), (2, 2, '&Créer'), (2, 3, '&Annuler'), (2, 4, 'Identification'),
  (2, 5, '&Code :'), (2, 6, 'Plage'), (2, 7, 'Nombre :'), (2, 8, '&Libellé :'), (2, 9, 'Date de &stockage :'),
  (2, 10, '&Etat :'), (2, 11, '&Type :'), (2, 12, '&Modèle :'), (2, 13, 'Ma&rque :'), (2, 14, 'T&aille :'),
  (2, 15, 'Longueur de &semelle :'), (2, 16, 'S&ite :'), (2, 17, '&Fournisseur :'), (2, 18, '&Prix :'),
  (2, 19, 'Création d''articles'), (2, 20, 'Création à partir de'), (2, 21, '&Tout créer'),
  (2, 22, 'Plage de codes non disponible : '), (2, 23, '&Premier code :'), (2, 24, 'Création'), (2, 25, '&OK'),
  (2, 26, 'créé(s)'), (2, 27, 'C&ommentaire :'),
  (4, 1, '&OK'), (4, 2, '&Annuler'), (4, 3, '&Mot de passe :'), (4, 4, '&Code :'), (4, 5, 'Utilisateur'),
  (4, 6, 'Code &exploitant :'),
  (5, 0, 'Articles - Liste'), (5, 1, 'Nouvelle &série'), (5, 10, 'Code'), (5, 11, 'Libellé'), (5, 12, 'Type'),
  (5, 13, 'Etat'), (5, 14, 'Taille'),
  (6, 0, 'Talon'), (6, 1, 'Nouveau talon'), (6, 2, 'Nouveau talon à partir de'), (6, 3, '&Créer'), (6, 4, '&Modifier'),
  (6, 5, '&Annuler'), (6, 6, '&Fixation :'), (6, 7, '&Longueur de semelle :'), (6, 8, '&Talon :'),
  (7, 0, 'Talons - Liste'), (7, 10, ''), (7, 11, 'Fixation'), (7, 12, 'Longueur de semelle'), (7, 13, 'Talon'),
  (10, 0, 'Type'), (10, 1, 'Etat'), (10, 2, 'Modèle'), (10, 3, 'Marque'), (10, 4, 'Taille'), (10, 5, 'Site'),
  (10, 6, 'Fournisseur'), (10, 7, 'Groupe'),
  (11, 0, 'Inclus'), (11, 1, 'Exclu'),
  (12, 0, 'Modèles du livre des articles'), (12, 10, 'Code'), (12, 11, 'Libellé'),
  (13, 0, 'Livre des articles'), (13, 1, '&Fermer'), (13, 2, '&Supprimer'), (13, 3, '&Nouveau'), (13, 4, '&Enregistrer'),
  (13, 5, '&Détail'), (13, 6, '&Imprimer'), (13, 7, 'Regroupements'), (13, 8, 'Critères'), (13, 9, 'Critère'),
  (13, 10, 'Valeur'), (13, 11, 'Edition en cours'), (13, 12, 'Enregistrer &sous...'),
  (14, 0, 'Modèle'), (14, 1, 'Identification'), (14, 2, '&Annuler'), (14, 3, '&OK'), (14, 4, '&Code :'), (14, 5, '&Libellé :'),
  (15, 0, 'Valeur'), (15, 1, '&OK'), (15, 2, '&Annuler'), (15, 3, 'Marques'), (15, 4, 'Modèles'), (15, 5, 'Sites'),
  (15, 6, 'Tailles'), (15, 7, 'Etats'), (15, 8, 'Fournisseurs'), (15, 9, 'Types');
