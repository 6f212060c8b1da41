-- GUIStock (013): its message file (Message\GMGUIStock.mdb, DSN GMGUIStock; GUIStock.ini [Database]
-- Message). Domains (GDeclaration.EGUIStockDomain): 1 frmMain, 2 frmConnect, 3 frmConfig,
-- 4 frmCriteria, 6 object type names, 7 frmStock, 8 frmStockList, 9 global texts (EGlobalMessage),
-- 10 flow book report labels, 11 report forms, 12 object type plurals, 13 frmContingentList,
-- 14 frmContingent, 16 contingent book report labels.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, '&Configuration'), (1, 2, '&A propos de...'), (1, 3, '&Quitter'), (1, 4, '&Sommaire'), (1, 5, 'Conception'),
  (1, 8, '&Fichier'), (1, 10, '&Etats'), (1, 11, '&Livre des mouvements'), (1, 12, '&Modèles'), (1, 13, 'Livre des &contingents'),
  (2, 0, 'Connexion'), (2, 1, '&OK'), (2, 2, '&Annuler'), (2, 3, '&Mot de passe :'), (2, 4, '&Code :'), (2, 5, 'Utilisateur'),
  (2, 6, 'Code &exploitant :'),
  (3, 0, 'Configuration'), (3, 1, '&OK'), (3, 2, '&Annuler'), (3, 3, '...'), (3, 4, '&Image de fond :'), (3, 5, 'Image'),
  (3, 6, 'Liste des &raisons de mouvement :'),
  (4, 0, 'Critère'), (4, 1, '&Critère :'), (4, 2, '&Valeur :'), (4, 3, '&Nom :'), (4, 4, 'Code'), (4, 5, 'Libellé'),
  (6, 0, 'Liste'), (6, 1, 'Article'), (6, 2, 'Stock'), (6, 3, 'Mouvement'), (6, 4, 'Modèle d''état'), (6, 5, 'Livre des mouvements'),
  (6, 6, 'Critère'), (6, 7, 'Ticket de l''article'), (6, 8, 'Contingent'), (6, 9, 'Livre des contingents'),
  (7, 1, 'Propriétaire'), (7, 2, '&Caisse :'), (7, 3, '&Modèle de caisse :'), (7, 4, '&Exploitant :'), (7, 5, '&Utilisateur :'),
  (7, 6, 'Date'), (7, 9, 'Exploitant'), (7, 10, 'Utilisateur'), (7, 11, 'Caisse'), (7, 12, 'Modèle de caisse'), (7, 13, 'Mouvements'),
  (8, 1, '&Ajuster'), (8, 2, 'C&onsolider'), (8, 3, 'Article'), (8, 4, 'Exploitant'), (8, 5, 'Caisse'), (8, 6, 'Modèle de caisse'),
  (8, 7, 'Utilisateur'), (8, 8, 'Ajustement terminé'), (8, 9, 'Consolidation terminée'),
  (9, 0, 'Quantité'), (9, 1, 'Ticket'), (9, 2, 'Raison'), (9, 3, 'De'), (9, 4, 'Vers'), (9, 5, 'Ajustement'),
  (9, 6, 'Consolidation'), (9, 7, 'Total'), (9, 8, 'Comparaison'), (9, 9, 'Type de mouvement de vente'), (9, 10, 'Tickets'),
  (10, 0, 'Livre des mouvements'), (10, 1, 'Type'), (10, 2, 'Exploitant'), (10, 3, 'Utilisateur'), (10, 4, 'Stock lié'),
  (10, 5, 'Caisse'), (10, 6, 'Modèle de caisse'), (10, 7, 'Aucun'),
  (11, 1, 'Avec &détail'), (11, 2, 'Niveaux'), (11, 3, 'Critères'), (11, 4, 'Critère'), (11, 5, 'Valeur'), (11, 6, 'Nom'),
  (12, 0, 'Liste'), (12, 1, 'Articles'), (12, 2, 'Stocks'), (12, 3, 'Mouvements'), (12, 4, 'Modèles d''état'),
  (12, 5, 'Livres des mouvements'), (12, 6, 'Critères'), (12, 7, 'Tickets de l''article'), (12, 8, 'Contingents'),
  (12, 9, 'Livres des contingents'),
  (13, 1, 'Catégorie de prix'), (13, 2, 'Client B2B'), (13, 3, 'Groupe'), (13, 4, 'Calendrier'), (13, 5, 'Période'),
  (14, 1, '&Groupe :'), (14, 2, '&Client B2B :'), (14, 3, 'Catégorie de &prix :'), (14, 4, 'C&alendrier :'), (14, 5, 'Pé&riode :'),
  (14, 6, '&Quantité :'), (14, 7, 'Consommation'), (14, 8, 'Date'), (14, 10, 'Reste'), (14, 11, 'Quantité'), (14, 12, 'Validité'),
  (14, 13, 'Jour'), (14, 14, 'Période'), (14, 15, 'Représentation'), (14, 16, 'Supprimer les consommations'),
  (16, 1, 'Exploitant'), (16, 2, 'Utilisateur'), (16, 3, 'Caisse'), (16, 4, 'Modèle de caisse'), (16, 5, 'Aucun'), (16, 6, 'Quantité max.');
