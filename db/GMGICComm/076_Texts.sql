-- GICComm's texts that 076_GICComm.sql lacks: the settings dialog (domain 1, frmConfig's EfrmConfig).
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, 'Suivi des contrats'), (1, 2, 'Facturation par groupe de prix'), (1, 3, 'Produits d''ajustement'),
  (1, 4, 'Commission'), (1, 5, 'Surcommission'), (1, 6, 'Code TVA'), (1, 7, 'Produit');
