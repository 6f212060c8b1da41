-- SelsaRen's message file (Message\GMSelsaRen.mdb), by domain (GDeclaration.ESelsaRenDomain): 0 the
-- models (and the model window, GBasic EForm.fAgeMgr), 1 the model report, 3 the signs, 4 the age
-- bracket window, 5 the card printing window, 6 the card type.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Nouveau modèle fidélité âge'), (0, 1, 'Modèle fidélité âge'), (0, 2, 'Identification'), (0, 3, 'Code'),
  (0, 4, 'Libellé'), (0, 5, 'Tranches d''âge'), (0, 6, 'Age min.'), (0, 7, 'Signe'), (0, 8, 'Age max.'),
  (0, 9, 'Signe'), (0, 10, 'Groupe de prix'), (0, 11, 'Catégorie de clientèle'), (0, 12, 'Modifier'),
  (0, 13, 'Supprimer'), (0, 14, 'OK'), (0, 15, 'Annuler'), (0, 16, 'ans'), (0, 17, 'Ajouter'),
  (0, 18, 'Groupe de prix privilégié'),
  (1, 0, 'Edité le'), (1, 1, 'Groupe de prix privilégié'), (1, 2, 'Tranches d''âge'), (1, 3, 'Groupe de prix'),
  (1, 4, 'Catégorie de clientèle'), (1, 5, 'Age'),
  (3, 0, '<'), (3, 1, '<='), (3, 2, '>'), (3, 3, '>='), (3, 4, '='),
  (4, 0, 'Tranche d''âge'), (4, 1, 'Tranche'), (4, 2, 'Age'), (4, 3, 'Groupe de prix'), (4, 4, 'Catégorie de clientèle'),
  (4, 5, 'OK'), (4, 6, 'Annuler'), (4, 7, 'ans'),
  (5, 0, ''), (5, 1, 'Création de cartes'), (5, 2, 'Impression en cours'), (5, 3, 'La tâche d''impression ne tourne pas'),
  (5, 4, 'Support d''impression'), (5, 5, 'Démarrer'), (5, 6, 'Nombre de cartes'), (5, 7, 'Premier numéro'), (5, 8, 'Dernier numéro'),
  (6, 0, 'Carte fidélité âge'), (6, 1, 'Ce n''est pas une carte fidélité âge');
