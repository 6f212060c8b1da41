-- GUIInvoicing's message file: the texts of the standard contracts' list frmStdContractList (domain 4,
-- GData's ERessourcesFiles.EUIInvoicing), the payment window mdiPayment (29), the customer accounts'
-- three reports (35: summary, statement of one customer, detailed list) and the ride contracts' print
-- list (58: its one entry, code 0, the ride detail report), by the code each caller asks for.
INSERT INTO Message (Domain, Code, Message) VALUES
  (4, 0, 'Code'), (4, 1, 'Nom'), (4, 2, 'Contrats standards'), (4, 3, 'Contrat'), (4, 4, 'Factures en contrôle'),
  (4, 5, 'Ouvrir'), (4, 6, 'Facturer'), (4, 7, 'client(s) sous contrat'), (4, 8, 'Fermer'), (4, 9, 'Imprimer'),
  (4, 10, 'Lister'), (4, 11, 'Client'), (4, 12, 'Contrat'), (4, 13, 'Facture'), (4, 14, 'Critères de contrôle'),
  (4, 15, 'Effacer'),
  (29, 0, 'Paiement'), (29, 1, 'Nouveau paiement'), (29, 3, 'Annuler'), (29, 4, 'OK'), (29, 5, 'Client'),
  (29, 6, 'Facture'), (29, 8, 'Groupe'), (29, 9, 'Montant'), (29, 10, 'Reste'), (29, 11, 'Date'),
  (29, 12, 'Montant'), (29, 13, 'Type de paiement'), (29, 14, 'Devise'), (29, 15, 'Paiement'),
  (29, 16, 'Reste à ventiler'), (29, 17, 'Date de paiement'), (29, 18, 'Référence externe'),
  (29, 19, 'Commentaire'), (29, 20, 'Déventiler'), (29, 22, 'Ventiler'), (29, 23, 'Montant remboursé'),
  (29, 24, 'Ventilé'), (29, 25, 'Montant de la caution'), (29, 29, 'Saisi le'),
  (29, 30, 'Un paiement du même montant existe déjà pour ce client.'),
  (29, 31, 'Voulez-vous enregistrer ce paiement ?'),
  (35, 0, 'Edité le'), (35, 1, 'Compte client'), (35, 2, 'Copyright © NORDVALE'), (35, 3, 'Crédit'),
  (35, 4, 'Débit'), (35, 5, 'Date'), (35, 6, 'Libellé'), (35, 7, 'Facture'), (35, 8, 'Paiement'),
  (35, 9, 'Solde'), (35, 10, 'Total débit'), (35, 11, 'Total crédit'), (35, 12, 'Liste des comptes clients'),
  (35, 13, 'Total général'), (35, 14, 'Comptes clients'), (35, 15, 'Montant réglé'), (35, 16, 'Solde'),
  (35, 17, 'Montant facturé'), (35, 18, 'Client'), (35, 19, 'Caution'), (35, 20, 'Réglé à la vente'),
  (35, 21, 'Reste à payer'), (35, 22, 'Reste à payer'),
  (58, 0, 'Détail des courses');
