-- GLoyaltyMiles's message file (Message\GMGLoyaltyMiles.mdb), by domain (eMileDefinitionModels):
-- 0 the card type, 1 the model report, 3 the model window, 4 the miles window.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Carte miles'), (0, 1, 'Ce n''est pas une carte miles'),
  (1, 0, 'Edité le'), (1, 1, 'Groupe de prix de base'), (1, 2, 'Groupe de prix'), (1, 3, 'Produit'), (1, 4, 'Miles'),
  (1, 5, 'Miles par unité en plus'), (1, 6, 'Crédit initial'), (1, 7, 'Débit min.'), (1, 8, 'Débit max.'),
  (1, 9, 'Groupe de débit'), (1, 10, 'Produit de débit'), (1, 11, 'Illimité'), (1, 12, 'Période'), (1, 13, 'Période'),
  (3, 0, 'Nouveau modèle carte miles'), (3, 1, 'Modèle carte miles'), (3, 2, 'Crédit'), (3, 3, 'Débit'),
  (3, 4, 'Illimité'), (3, 5, 'Miles'), (3, 6, 'Groupes de prix'), (3, 7, 'Groupes de prix du modèle'),
  (3, 8, 'Utilisation min.'), (3, 9, 'Utilisation max.'), (3, 10, 'Produits de débit'), (3, 11, 'Produit de débit'),
  (3, 12, 'Crédit initial'), (3, 13, 'Illimité'), (3, 14, 'Pourcentage'), (3, 15, 'Sans limite'),
  (4, 0, 'Produit'), (4, 1, 'Miles du groupe de prix'), (4, 2, 'Calculer'), (4, 3, 'Chercher un produit'),
  (4, 4, 'Exclusif'), (4, 5, 'Miles par unité en plus'), (4, 6, 'Groupe'), (4, 7, 'Calendrier'), (4, 8, 'Effacer'),
  (4, 9, 'Réservé'), (4, 10, 'Réservé B2B'), (4, 11, 'Réservé fidélité'),
  (4, 18, 'Les modifications seront perdues. Continuer ?'), (4, 19, 'Confirmation');
