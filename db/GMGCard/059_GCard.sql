-- GCard's message file (Message\GMGCard.mdb): its errors by domain (GGlobal.EGCDomain) and code:
-- 0 the card groups, 1 the private cards, 2 the guarantee ticket, 6 the loyalty cards.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Le lot de la carte n''est pas valide'), (0, 1, 'Le lot de la carte n''est pas ouvert à cette date'),
  (0, 2, 'Cette caisse refuse les cartes du lot'), (0, 3, 'Ce modèle de caisse refuse les cartes du lot'),
  (0, 4, 'Ces numéros chevauchent un autre lot'), (0, 5, 'Ce numéro est déjà dans un lot'),
  (1, 0, 'Cette carte est interdite'), (1, 1, 'Cette carte n''est dans aucun lot'), (1, 2, 'Ce n''est pas une carte monétique'),
  (1, 3, 'Ce n''est pas une carte Temposki'), (1, 4, 'Carte inconnue'), (1, 5, 'La carte est celle d''un autre client'),
  (1, 6, 'La carte est celle d''un autre client sous contrat'), (1, 7, 'Ce type de carte n''est pas accepté maintenant'),
  (2, 0, 'Aucun support d''impression pour cette carte'),
  (6, 0, 'Carte inconnue'), (6, 1, 'Cette carte est interdite'), (6, 2, 'Modèle de la carte introuvable'),
  (6, 4, 'Format d''impression introuvable'), (6, 5, 'Imprimante introuvable'), (6, 6, 'Support introuvable');
