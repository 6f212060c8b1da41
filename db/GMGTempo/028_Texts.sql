-- GTempo's texts that 028_GTempo.sql lacks: the card's credit and debit refusals (domain 3, GType's
-- EError) and the labels of the model report (domain 7, GManagementModel.PrintAllManagementModels).
INSERT INTO Message (Domain, Code, Message) VALUES
  (3, 2, 'La devise de la carte n''est pas la devise principale'),
  (3, 3, 'Cette société ne peut pas créditer les cartes de la société propriétaire'),
  (3, 4, 'La carte a déjà été débitée aujourd''hui'),
  (7, 18, 'Fin'),
  (7, 19, 'Maximum'),
  (7, 20, 'Minimum'),
  (7, 21, 'Nombre de minutes'),
  (7, 22, 'Début'),
  (7, 23, 'Départ ski'),
  (7, 24, 'Produit'),
  (7, 25, 'Horaire du produit'),
  (7, 26, 'Montant fixe'),
  (7, 27, 'Paiement minimum'),
  (7, 28, 'Période'),
  (7, 29, 'Non'),
  (7, 30, 'Pas de reprise'),
  (7, 32, 'Reprise'),
  (7, 33, 'Modifiable'),
  (7, 34, 'Oui');
