-- GUICard's message file (Message\GMGUICard.mdb): its texts by domain (GDeclaration.EUIDataDomain)
-- and code: 1 the main window's menus, 2 the connection, 3 the settings, 4 the card group list,
-- 5 the model list, 6 card reading, 7 the kinds of card read, 9 the print choices, 10 the report.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, '&Paramètres'), (1, 2, '&Lots de cartes'), (1, 4, '&Configuration'), (1, 5, '&Quitter'),
  (1, 6, 'Lots &interdits'), (1, 7, '&Modèles'), (1, 8, '&A propos'), (1, 9, '&Aide'),
  (1, 10, 'Contremarque'), (1, 12, 'Club'), (1, 13, 'Actionnaire'), (1, 14, 'Temposki'), (1, 17, 'Multi-loisirs'),
  (1, 19, '&Sommaire'), (1, 23, '&Recharger'), (1, 24, '&Créer'), (1, 25, 'L&ire des cartes'), (1, 26, 'Ecrire des cartes'),
  (1, 27, 'Créer un &fichier de cartes'), (1, 28, 'A&utorisations'), (1, 29, 'Temposki'), (1, 30, '&Systèmes de cartes'),
  (1, 31, 'Fidélité'), (1, 32, 'Cartes contremarque'), (1, 33, 'Cartes club'), (1, 34, 'Cartes Temposki'),
  (1, 35, 'Cartes actionnaire'), (1, 36, 'Cartes multi-loisirs'), (1, 37, 'Cartes de fidélité'), (1, 38, 'Temps libre'),
  (1, 39, 'Fidélité miles'),
  (2, 1, 'OK'), (2, 2, 'Annuler'), (2, 3, 'Mot de passe'), (2, 4, 'Utilisateur'), (2, 5, 'Société'), (2, 6, 'Identification'),
  (3, 0, 'Configuration'), (3, 1, 'OK'), (3, 2, 'Annuler'), (3, 3, 'Aide'), (3, 4, 'Image de fond'), (3, 5, 'Parcourir'),
  (3, 6, 'Fichier'), (3, 7, 'Image'),
  (4, 0, 'Lots'), (4, 1, 'Société'), (4, 2, 'Premier numéro'), (4, 3, 'Libellé'), (4, 4, '&Ouvrir'), (4, 5, '&Nouveau'),
  (4, 6, '&Supprimer'), (4, 7, '&Imprimer'), (4, 8, '&Fermer'), (4, 9, ' : liste'), (4, 10, 'Dernier numéro'),
  (4, 11, 'Cartes privatives'), (4, 12, 'Cartes Temposki'), (4, 13, 'Lots interdits'), (4, 14, 'Nombre'),
  (4, 15, '&Copier'), (4, 16, 'Critères'), (4, 17, 'Client'), (4, 18, '&Lister'), (4, 19, '&Effacer'),
  (4, 20, 'Numéro de carte'), (4, 21, 'Système de cartes'),
  (5, 0, 'Modèles de gestion'), (5, 1, 'Société'), (5, 3, 'Libellé'), (5, 4, '&Ouvrir'), (5, 5, '&Nouveau'),
  (5, 6, '&Supprimer'), (5, 7, '&Imprimer'), (5, 8, '&Fermer'), (5, 9, ' : liste'), (5, 10, 'Cartes privatives'),
  (5, 11, 'Cartes Temposki'),
  (6, 0, 'Insérez une carte'), (6, 1, 'Lecture'), (6, 2, 'Retirez la carte'), (6, 3, 'Aucun lecteur de cartes'),
  (6, 4, 'Erreur de lecture. Recommencer ?'), (6, 5, 'Carte'), (6, 6, 'Cartes lues'), (6, 7, 'Type'),
  (6, 8, 'Société'), (6, 9, 'Numéro'), (6, 10, 'Fin de validité'), (6, 11, 'Données'), (6, 12, '&Lire'),
  (6, 13, '&Fermer'), (6, 14, '&Aide'), (6, 15, '&Terminer'), (6, 16, 'Lecture de cartes'), (6, 17, 'Mois'), (6, 18, 'Année'),
  (7, 0, '00 Carte à durée'), (7, 1, '01 Carte de crédit'), (7, 2, '02 Carte de fidélité'), (7, 3, '03 Carte expert'),
  (7, 4, '04 Carte de fidélité anonyme'),
  (9, 0, 'Liste des lots'), (9, 1, 'Fiche du lot'),
  (10, 1, 'Identification'), (10, 2, 'Paramètres'), (10, 3, 'Numérotation'), (10, 4, 'Restrictions'), (10, 5, 'Société'),
  (10, 7, 'Modèle de gestion'), (10, 9, 'Calendrier'), (10, 10, 'Client'), (10, 11, 'Premier numéro'),
  (10, 12, 'Dernier numéro'), (10, 13, 'Quantité'), (10, 14, 'Caisses refusées'), (10, 15, 'Modèles de caisse refusés');
