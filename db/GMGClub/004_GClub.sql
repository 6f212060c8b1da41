-- GClub's message file (Message\GMGClub.mdb), by domain (GGlobal.EGCLUBDomain): 2 the card type, 3 the model window.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (2, 0, 'Carte club'), (2, 1, 'Ce n''est pas une carte club'),
  (3, 0, 'Modèle carte club'), (3, 1, 'Nouveau modèle carte club'), (3, 2, 'Annuler'), (3, 3, 'Aide'), (3, 4, 'Identification'), (3, 5, 'OK'), (3, 6, 'Code'), (3, 7, 'Libellé'),
  (3, 8, 'Groupe de prix'), (3, 9, 'Quantité max.'), (3, 10, 'Min. par opération'), (3, 11, 'Max. par jour'), (3, 12, 'Avaler la carte'),
  (3, 17, 'Remises'), (3, 18, 'Général'), (3, 21, 'Illimité'), (3, 22, 'Client sous contrat');
