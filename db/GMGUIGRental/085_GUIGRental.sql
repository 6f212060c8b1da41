-- GUIGRental (085): its message file (Message\GMGUIGRental.mdb, DSN GMGUIGRental). Domains:
-- GDeclaration.EUIDataDomain (0 main window menus, 1 login, 2 parameters, 4 report criteria, 6 model
-- list, 7 groupings (ERentalBookGrpCriteria), 8 comparisons, 11 new model, 19 all rental articles); codes: each form's message enum.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 1, 'Location'), (0, 2, 'Paramètres'), (0, 3, 'Quitter'), (0, 4, 'Suivi'), (0, 5, 'Compacter la base'), (0, 6, 'Compactage'), (0, 7, 'Compacter la base de location ?'), (0, 10, 'Aide'), (0, 11, '?'), (0, 12, 'À propos'), (0, 13, 'Locations'), (0, 14, 'Locations en cours'), (0, 15, 'Historique'), (0, 16, 'Location'), (0, 21, 'Nouveau livre de location'), (0, 22, 'Modèles'), (0, 23, 'Stock des articles'),
  (4, 0, 'Exploitant'), (4, 1, 'Client'), (4, 2, 'Type d''article'), (4, 3, 'Article'), (4, 4, 'Statut'), (4, 5, 'Groupe de prix'), (4, 6, 'Badge'), (4, 7, 'Début'), (4, 8, 'Fin prévue'), (4, 9, 'Fin réelle'),
  (7, 0, 'Client'), (7, 1, 'Type d''article'), (7, 2, 'Article'), (7, 3, 'Date'), (7, 4, 'Statut'), (7, 5, 'Groupe de prix'), (7, 6, 'Badge'), (7, 7, 'Famille'),
  (8, 0, '='), (8, 1, '<>'), (8, 2, '>'), (8, 3, '<'), (8, 4, '>='), (8, 5, '<='),
  (1, 1, 'OK'), (1, 2, 'Annuler'), (1, 3, 'Mot de passe'), (1, 4, 'Utilisateur'), (1, 5, 'Exploitant'), (1, 6, 'Identification'),
  (2, 0, 'Paramètres de location'), (2, 1, 'Heure de début'), (2, 2, 'Heure de fin'), (2, 3, 'Heure de report'), (2, 4, 'Durée demi-journée'), (2, 5, 'Durée journée'), (2, 6, 'Heure demi-journée supplémentaire'), (2, 7, 'Heure nuit supplémentaire'), (2, 8, 'Type de calcul'), (2, 9, 'Coefficient 4 h (valeur)'), (2, 10, 'Coefficient 4 h'), (2, 11, 'Coefficient 8 h (valeur)'), (2, 12, 'Coefficient 8 h'), (2, 13, 'Coefficient 12 h (valeur)'), (2, 14, 'Coefficient 12 h'), (2, 15, 'Coefficient 16 h (valeur)'), (2, 16, 'Coefficient 16 h'), (2, 17, 'Exploitant des badges'), (2, 18, 'Attente (s)'), (2, 19, 'Remboursement'), (2, 20, 'OK'), (2, 21, 'Annuler'),
  (6, 0, 'Modèles de livre de location'), (6, 1, 'Code'), (6, 2, 'Libellé'), (6, 3, 'Ouvrir'), (6, 4, 'Imprimer'), (6, 5, 'Supprimer'), (6, 6, 'Fermer'),
  (11, 0, 'Nouveau modèle'), (11, 1, 'Code'), (11, 2, 'Libellé'), (11, 3, 'OK'), (11, 4, 'Annuler'), (11, 5, 'Ce code de modèle existe déjà'),
  (19, 0, 'Articles de location'), (19, 1, 'Code'), (19, 2, 'Libellé'), (19, 3, 'Type'), (19, 4, 'Taille'), (19, 5, 'Site'), (19, 6, 'Statut'), (19, 7, 'Client'), (19, 8, 'Fermer');
