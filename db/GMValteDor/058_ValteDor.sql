-- ValteDor's message file (Message\GMValteDor.mdb): its texts by domain (GDeclaration.EValteDorDomain)
-- and code: 0 and 1 giving a key card or a barcode card, 2 the card system list, 3 a card system.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Attribution d''une carte à clé'), (0, 1, 'Numéro de la carte'),
  (1, 0, 'Attribution d''une carte de fidélité'), (1, 1, 'Attribution d''une carte à la vente'), (1, 2, 'Code-barre de la carte'),
  (2, 0, 'Systèmes de cartes'), (2, 1, 'Choix du système de cartes'), (2, 2, 'Support de lecture'), (2, 3, 'Libellé'),
  (3, 0, 'Système de cartes'), (3, 1, 'Identification'), (3, 2, 'Libellé'), (3, 3, 'Support de lecture'),
  (3, 5, 'Format d''impression'), (3, 6, 'Types de carte'), (3, 7, 'Type de carte'), (3, 8, 'Modèle par défaut'),
  (3, 9, 'Type de carte par défaut'), (3, 10, 'Fin de validité par défaut'), (3, 11, 'Ecrire le code client'),
  (3, 12, 'Format');
