-- GARDAVAN's message file (Message\GMGARDAVAN.mdb), by domain (GGlobal.EGCMQDomain): 0 the model
-- checks, 1 the card window, 3 the model window, 4 the model report, 5 the card type.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Le modèle n''est pas valide'), (0, 1, 'La carte est périmée'), (0, 2, 'La période de validité est dépassée'),
  (0, 3, 'La quantité maximale est atteinte'), (0, 4, 'La quantité maximale du jour est atteinte'),
  (1, 1, 'OK'), (1, 2, 'Société'), (1, 3, 'Numéro'), (1, 4, 'Fin de validité'), (1, 5, 'Utilisation'),
  (1, 6, 'Quantité totale'), (1, 7, 'Quantité du jour'), (1, 8, 'Validité'), (1, 9, 'Première utilisation'),
  (1, 10, 'Quantité max.'), (1, 11, 'Max. par jour'), (1, 12, 'Dernière utilisation'), (1, 13, 'Quantité illimitée'),
  (1, 14, 'Illimité par jour'), (1, 15, 'Annuler'), (1, 16, 'Client'), (1, 17, 'Pas de client'),
  (3, 0, 'Modèle contremarque'), (3, 1, 'Nouveau modèle contremarque'), (3, 2, 'Annuler'), (3, 3, 'Aide'),
  (3, 4, 'Identification'), (3, 5, 'OK'), (3, 6, 'Code'), (3, 7, 'Libellé'), (3, 8, 'Produit'),
  (3, 9, 'Client sous contrat'), (3, 10, 'Groupe de prix'), (3, 11, 'Validité'), (3, 12, 'Quantité max.'),
  (3, 13, 'Min. par opération'), (3, 14, 'Max. par jour'), (3, 15, 'Avaler la carte'), (3, 16, 'Quantités'),
  (3, 17, 'Validité'), (3, 18, 'jours'), (3, 19, 'Illimité'),
  (4, 0, 'Modèles contremarque'), (4, 1, 'Edité le'), (4, 3, 'jours'), (4, 4, 'Client sous contrat'),
  (4, 5, 'Illimité'), (4, 6, 'Quantité max.'), (4, 7, 'Min. par opération'), (4, 8, 'Max. par jour'),
  (4, 9, 'Groupe de prix'), (4, 10, 'Avaler la carte'), (4, 11, 'Produit'), (4, 12, 'Validité'),
  (4, 13, 'Non'), (4, 14, 'Oui'),
  (5, 0, 'Contremarque'), (5, 1, 'Ce n''est pas une contremarque');
