-- GUIInvoicing's message file: the texts of the accounting-date window frmAccountingDate (domain 49),
-- by the code it asks for.
INSERT INTO Message (Domain, Code, Message) VALUES
  (49, 0, 'Date comptable'), (49, 1, 'Date comptable'), (49, 2, 'OK'), (49, 3, 'Annuler'), (49, 4, 'Remboursement'),
  (49, 5, 'L''ajustement est terminé.'), (49, 6, 'Ajustement'),
  (49, 7, 'Aucun utilisateur ou modèle de caisse n''est configuré pour les ajustements.'),
  (49, 8, 'Renseignez-les dans la configuration générale.'), (49, 9, 'Aucun ajustement n''a été passé.'),
  (49, 10, 'Ajustement des commissions mensuelles'), (49, 11, 'Ajustement des commissions supplémentaires'),
  (49, 12, 'Commission mensuelle'), (49, 13, 'Commission supplémentaire'), (49, 14, 'Ajustement des contrats nuitées'),
  (49, 15, '- contrats commission'), (49, 16, '- contrats nuitées'), (49, 17, '- contrats remontées'), (49, 18, 'Non configuré'),
  (49, 19, 'Paiement'), (49, 20, 'Un titre d''ajustement doit être configuré pour chaque taux de TVA.'),
  (49, 21, 'Erreur de configuration'), (49, 22, '- contrats blocs'), (49, 23, 'Ajustement des remises blocs'),
  (49, 24, 'La date comptable est hors de la saison.'), (49, 25, 'Une caisse est déjà ouverte pour cet utilisateur.');
