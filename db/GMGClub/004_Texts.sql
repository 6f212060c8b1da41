-- GClub's texts not in 004_GClub.sql: 0 the model's refusals (GMManagementModel.IsEnabled, shown on the
-- card window), 1 the card window (frmCard), 3 the rest of the model window, 4 the models' report.
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Ce modèle de gestion n''est pas valide'), (0, 1, 'La date de validité de la carte est dépassée'),
  (0, 3, 'La quantité maximum de la carte est atteinte'), (0, 4, 'La quantité maximum par jour est atteinte'),
  (0, 5, 'Le privilège n''est pas encore disponible'),
  (1, 1, 'OK'), (1, 2, 'Exploitant propriétaire :'), (1, 3, 'Numéro de la carte :'), (1, 4, 'Date d''expiration :'),
  (1, 5, 'Consommation'), (1, 6, 'Quantité totale consommée :'), (1, 7, 'Quantité consommée aujourd''hui :'),
  (1, 8, 'Date de dernière utilisation :'), (1, 9, 'Nombre de passages en caisse :'), (1, 10, 'sur'), (1, 11, 'sur'),
  (1, 12, 'Fin de validité :'), (1, 14, 'sans limite'), (1, 15, 'sans limite'), (1, 16, 'Annuler'),
  (1, 17, 'Consommation club'), (1, 18, 'Privilège'), (1, 19, 'Client'), (1, 20, 'Aucun client'),
  (3, 13, 'Validité'), (3, 14, 'Quantité'), (3, 15, 'Ajouter'), (3, 16, 'Supprimer'), (3, 23, 'Consommation'),
  (3, 24, 'A la quantité'), (3, 25, 'A la durée'),
  (4, 0, 'Modèles carte club'), (4, 1, 'Edité le'), (4, 3, 'Jour'), (4, 5, 'Illimité'), (4, 6, 'Quantité max.'),
  (4, 7, 'Min. par opération'), (4, 8, 'Max. par jour'), (4, 9, 'Groupe de prix'), (4, 10, 'Avaler la carte'),
  (4, 13, 'Non'), (4, 14, 'Oui'), (4, 15, 'Passages'), (4, 16, 'Remise');
