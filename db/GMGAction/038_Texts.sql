-- GAction's texts not in 038_GAction.sql, by domain (GDeclaration.EGACTDomain): 0 the model's refusals
-- (GMManagementModel.IsEnabled, shown on the card window), 1 the card window (frmCard), 3 the rounding
-- rules (GBasic ERoundDoubleMode: the model window's list and the report's FBRRule formulas), 4 the model
-- window, 6 the models' report (its texts go between single quotes: none holds one).
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Ce modèle de gestion n''est pas valide'), (0, 1, 'La date de validité de la carte est dépassée'),
  (0, 5, 'Le plafond de remise de la carte est atteint'),
  (1, 1, 'OK'), (1, 2, 'Exploitant propriétaire :'), (1, 3, 'Numéro de la carte :'), (1, 4, 'Date d''expiration :'),
  (1, 5, 'Remises'), (1, 6, 'Remises accordées :'), (1, 7, 'sur'), (1, 8, 'sans plafond'),
  (1, 9, 'Annuler'), (1, 10, 'Client en compte :'), (1, 11, 'Client'), (1, 12, 'Aucun client'), (1, 13, 'Remise restante :'),
  (3, 0, 'Arrondi au plus proche'), (3, 1, 'Arrondi inférieur'), (3, 2, 'Arrondi supérieur'),
  (4, 0, 'Mode de gestion'), (4, 1, 'Nouveau mode de gestion'), (4, 2, '&Annuler'), (4, 3, '&Aide'), (4, 4, 'Identification'),
  (4, 5, 'Valider'), (4, 6, '&Code :'), (4, 7, '&Libellé :'), (4, 9, 'Client en compte :'), (4, 10, 'Groupe de titre remisable'),
  (4, 12, 'Taux de remise :'), (4, 13, 'Plafond de remise :'), (4, 15, 'Avalement d''une carte périmée'), (4, 16, 'Quantité'),
  (4, 17, 'Validité'), (4, 18, 'Illimité'), (4, 19, 'Règle :'),
  (6, 0, 'Modèles carte action'), (6, 1, 'Illimité'), (6, 2, 'Groupe de titre remisable'), (6, 3, 'Taux de remise'),
  (6, 4, 'Plafond de remise'), (6, 5, 'Avaler la carte'), (6, 6, 'Règle de calcul'), (6, 7, 'Client en compte');
