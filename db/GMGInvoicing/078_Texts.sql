-- GInvoicing's texts not in 078_GInvoicing.sql or 086_GUIInvoicing.sql: 0 the invoice calculation's
-- error, 1-6 and 10 the errors its data classes record, 8 the invoice report's labels (GInvoice.Edition:
-- they go between single quotes in the report's formulas, so none holds one; 11 is also the mail subject's
-- and the report window's title, 19 is followed by the period's end date).
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 1, 'Libellé du titre introuvable'),
  (1, 1, 'Configuration de facturation introuvable'), (1, 3, 'Numérotation des factures du groupe introuvable'),
  (1, 4, 'Opération de régularisation introuvable'), (1, 5, 'Compte de régularisation introuvable'),
  (2, 0, 'Paiement introuvable'),
  (3, 0, 'Suivi du client en compte introuvable'),
  (4, 2, 'Une facture validée ne peut pas être supprimée'),
  (5, 0, 'La société du détail de facture est obligatoire'), (5, 1, 'Le code de facture du détail est obligatoire'),
  (6, 1, 'Des paiements sont liés à cette facture'),
  (10, 0, 'La société du détail d''information est obligatoire'), (10, 1, 'Le code de facture du détail d''information est obligatoire'),
  (8, 0, 'Bon'), (8, 1, 'Date'), (8, 2, 'Référence'), (8, 3, 'Libellé'), (8, 4, 'Quantité'), (8, 5, 'P.U. TTC'),
  (8, 6, 'TVA'), (8, 7, 'Montant TTC'), (8, 8, 'Date'), (8, 9, 'Client'), (8, 10, 'Page'), (8, 11, 'Facture N°'),
  (8, 12, 'Total HT'), (8, 13, 'Total TVA'), (8, 14, 'Total TTC'), (8, 15, 'Ventes réglées'),
  (8, 16, 'Remise exceptionnelle'), (8, 17, 'Net à payer'), (8, 18, 'Période du'), (8, 19, 'au'), (8, 20, 'Taux'),
  (8, 21, 'Montant TVA'), (8, 22, 'Base HT'), (8, 23, 'Au capital de'), (8, 24, 'SIREN :'), (8, 25, 'Code APE :'),
  (8, 26, 'Conditions de paiement'), (8, 27, 'Date limite de paiement'), (8, 28, 'Votre référence'),
  (8, 29, 'Mode de paiement'), (8, 30, 'Coordonnées bancaires'), (8, 31, 'Total facturé'), (8, 32, 'Total réglé'),
  (8, 33, 'Solde précédent'), (8, 34, 'Acompte'), (8, 35, 'Tél. :'), (8, 36, 'Fax :'), (8, 37, 'TVA sur encaissements'),
  (8, 38, 'Montant brut'), (8, 39, 'Régularisation en votre faveur'), (8, 40, 'Régularisation'), (8, 41, 'Remise contrat'),
  (8, 45, 'Avoir'), (8, 47, 'Commission'), (8, 48, 'N° TVA intracommunautaire :'), (8, 49, 'N° TVA client :'),
  (8, 50, 'Montant HT'), (8, 51, 'P.U.'), (8, 52, 'Montant'), (8, 53, 'Total');
