-- GHobbies' texts not in 023_GHobbies.sql, by domain (GDeclaration.EGHOBBIESDomain): 2 the card window
-- (frmCard) and its questions, 3 the amount window (frmNewAmount), 4 the model's refusal
-- (GMManagementModel.IsEnabled), 5 the model window, 6 the models' report.
INSERT INTO Message (Domain, Code, Message) VALUES
  (2, 0, 'Exploitant propriétaire'), (2, 1, 'Numéro de la carte'), (2, 2, 'Date d''expiration'), (2, 3, 'Informations'),
  (2, 4, 'Solde de la carte'), (2, 13, 'Nouveau solde de la carte : '), (2, 14, 'Nouveau solde'), (2, 15, 'Recharger'),
  (2, 16, 'Créer'), (2, 17, 'Voulez-vous recharger cette carte plutôt que la créer ?'),
  (2, 18, 'Création ou rechargement'), (2, 19, 'Voulez-vous vraiment'), (2, 20, 'la carte ?'), (2, 21, 'créer'),
  (2, 22, 'recharger'), (2, 23, 'Client'), (2, 24, 'Aucun client'),
  (3, 0, 'Nouveau montant'), (3, 1, 'Montant du rechargement'), (3, 2, 'Solde actuel'), (3, 3, 'Montant minimum'), (3, 4, 'Montant'),
  (3, 7, 'Le montant saisi n''est pas un nombre'), (3, 8, 'Montant invalide'),
  (3, 9, 'Le solde de la carte dépasserait le maximum autorisé'), (3, 10, 'Montant trop élevé'),
  (3, 11, 'Le montant est inférieur au minimum'), (3, 12, 'Montant trop faible'),
  (4, 1, 'La date de validité de la carte est dépassée'),
  (5, 1, 'Identification'), (5, 2, 'Code'), (5, 3, 'Libellé'), (5, 4, 'Groupe de prix'), (5, 5, 'Titre de création'),
  (5, 6, 'Titre de rechargement'), (5, 7, 'Titre de débit'), (5, 8, 'Montants'), (5, 9, 'Montant min. de création'),
  (5, 10, 'Montant min. de rechargement'), (5, 12, 'Montant de vente modifiable'), (5, 13, 'OK'), (5, 14, 'Annuler'),
  (5, 15, 'Aide'), (5, 16, 'Modèle carte multi-activités'),
  (6, 0, 'Modèles carte multi-activités'), (6, 1, 'Edité le'), (6, 3, 'Groupe de prix'), (6, 4, 'Titre de création'),
  (6, 5, 'Titre de rechargement'), (6, 6, 'Titre de débit'), (6, 7, 'Montant min. de création'),
  (6, 8, 'Montant min. de rechargement'), (6, 9, 'Montant modifiable'), (6, 10, 'Montant fixe');
