-- GUIInvoicing's message file: the texts of the dunning letters' window FrmLetterList (domain 60) and
-- of the mailed invoices' window frmInvoiceMailList (domain 61), by the code each window asks for.
INSERT INTO Message (Domain, Code, Message) VALUES
  (60, 0, 'Lettres de relance'), (60, 1, 'Générer'),
  (60, 2, 'Les lettres de relance n''ont pas pu être générées.'),
  (60, 3, 'Le modèle de lettre de relance de niveau 1 n''est pas configuré ou son fichier est introuvable.'),
  (60, 4, 'Client'), (60, 5, 'Niveau'),
  (60, 6, 'Les lettres de relance demandent Microsoft Word 2003 (version 11) ou plus récent.'),
  (60, 7, 'Imprimer'), (60, 8, 'Code'), (60, 9, 'Nom'), (60, 10, 'Date'), (60, 11, 'Niveau'), (60, 12, 'Solde'),
  (60, 13, 'Imprimée'), (60, 14, 'Niveau 1'), (60, 15, 'Niveau 2'), (60, 16, 'Niveau 3'), (60, 17, 'Impression'),
  (60, 18, 'Imprimées'), (60, 19, 'Non imprimées'), (60, 20, 'Toutes'), (60, 21, 'Sélection'),
  (61, 0, 'Facture'), (61, 1, 'Client'), (61, 2, 'Date de facture'), (61, 3, 'Date d''envoi'),
  (61, 4, 'Factures envoyées par mail'), (61, 5, 'Imprimer'), (61, 6, 'Fermer'), (61, 7, 'Lister'),
  (61, 8, 'Effacer'), (61, 9, 'au'), (61, 10, 'Client'), (61, 11, 'Facture'), (61, 12, 'Sélection'),
  (61, 13, 'Factures du'), (61, 14, 'Envoyées du'), (61, 15, 'Edité le'), (61, 16, 'Destinataire');
