-- GFreeTime's texts not in 048_GFreeTime.sql, by domain (GGlobal.EGFreeTimeDomain): 1 the models'
-- report, 2 the model window, 3 the card window (frmCard).
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'Edité le'), (1, 1, 'Titre de première vente'), (1, 2, 'Assurance'), (1, 3, 'Groupes de prix privilégiés'),
  (1, 4, 'Groupe de prix'),
  (2, 0, 'Nouveau modèle carte temps libre'), (2, 1, 'Modèle carte temps libre'), (2, 2, 'Identification'),
  (2, 3, 'Groupes de prix'), (2, 4, 'Groupes de prix :'), (2, 5, 'Groupes de prix du modèle :'), (2, 7, 'Assurance'),
  (2, 8, 'Titre de première vente :'), (2, 9, 'Opérations spéciales'), (2, 10, 'Vente'), (2, 11, 'Titre journée :'),
  (2, 12, 'Titre demi-journée :'), (2, 13, 'Titre nocturne :'), (2, 14, 'Titre assurance :'), (2, 15, 'Titre de supplément :'),
  (2, 16, 'Titre de remboursement :'), (2, 17, 'Groupe de prix N-1 :'), (2, 18, 'Création'),
  (2, 19, 'Opérations spéciales'), (2, 20, 'Titre de caution :'), (2, 21, 'Carte périmée'),
  (3, 1, 'Numéro de la carte :'), (3, 2, 'Date d''expiration :'), (3, 3, 'Client :'), (3, 5, 'Dernière utilisation :'),
  (3, 6, 'Crédit ski :'), (3, 7, 'Crédit assurance :'), (3, 8, 'Suppléments'), (3, 9, 'Remboursement'),
  (3, 10, '&Journée'), (3, 11, '&Demi-journée'), (3, 12, '&Nocturne'), (3, 13, '&Rembourser'), (3, 14, '&Transférer'),
  (3, 15, '&Caution'), (3, 16, 'Nouvelle &lecture'), (3, 17, 'Contrat :'),
  (3, 18, 'Voulez-vous rembourser la caution de la carte ?'), (3, 19, 'C&onsommation');
