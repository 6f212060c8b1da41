-- GardeDex's message file (Message\GMGardeDex.mdb): its texts by domain (GDeclaration.EGardeDexDomain)
-- and code: 0 the card group window, 2 the card file, 4 creating, reading and reloading cards, 5 the
-- choice of a reader.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'Lot de cartes'), (0, 1, 'OK'), (0, 2, 'Annuler'), (0, 3, 'Aide'), (0, 4, 'Identification'),
  (0, 5, 'Société'), (0, 6, 'Premier numéro'), (0, 7, 'Libellé'), (0, 8, 'Dernier numéro'),
  (0, 9, 'Modèle de gestion'), (0, 10, 'Calendrier'), (0, 11, 'Caisses'), (0, 12, 'Caisses refusées'),
  (0, 13, 'Modèles de caisse'), (0, 14, 'Modèles refusés'), (0, 15, 'Ajouter'), (0, 16, 'Retirer'),
  (0, 17, 'Caisses'), (0, 18, 'Modèles de caisse'), (0, 19, 'Lot club'), (0, 20, 'Lot Temposki'),
  (0, 21, 'Saisie du code secret'), (0, 22, 'Lot interdit'), (0, 23, 'Paramètres'), (0, 24, 'Restrictions'),
  (0, 25, 'Crédit initial'), (0, 26, 'Devise'), (0, 27, 'Carte famille'), (0, 28, 'Nombre de cartes'),
  (0, 29, 'Un seul débit'), (0, 30, 'Débit maximum par carte'), (0, 31, 'Sans limite'), (0, 32, 'Client'),
  (0, 33, 'Numérotation'), (0, 34, 'Intervalle'), (0, 35, 'Liste de numéros'), (0, 36, 'Ajouter'),
  (0, 37, 'Supprimer'), (0, 38, 'Lire'), (0, 39, 'Choisir un client'), (0, 40, 'Enregistrer les numéros'),
  (0, 41, 'Charger des numéros'), (0, 42, 'Le fichier n''a pas le bon format'),
  (0, 43, 'Le fichier est celui d''une autre société'), (0, 44, 'Erreur de fichier'), (0, 45, 'Numéros chargés'),
  (0, 46, 'Charger'), (0, 47, 'Enregistrer'), (0, 48, 'Chargement'), (0, 49, 'Coefficient'),
  (2, 0, 'Aucun lecteur'), (2, 1, 'Création en cours'), (2, 2, 'En cours'), (2, 3, 'Terminé'), (2, 8, 'Type de carte'),
  (2, 9, 'Société'), (2, 10, 'Premier numéro'), (2, 11, 'Dernier numéro'), (2, 12, 'Fin de validité'),
  (2, 13, 'Données'), (2, 14, 'OK'), (2, 15, 'Annuler'), (2, 16, 'Aide'), (2, 17, 'Résultat'), (2, 18, '...'),
  (2, 19, 'Fichier de cartes'), (2, 20, 'Fichier'), (2, 21, 'Mois'), (2, 22, 'Année'),
  (2, 23, 'Lettres non autorisées'), (2, 24, 'Fichier de cartes'), (2, 25, 'Nombre de cartes'),
  (4, 1, 'Création de cartes'), (4, 2, 'Codage'), (4, 3, 'Retirez la carte'), (4, 4, 'Interrompu'),
  (4, 5, 'Plus de carte. Continuer ?'), (4, 6, 'réussi'), (4, 7, 'Echec'), (4, 8, 'Cartes créées'),
  (4, 9, 'Société'), (4, 10, 'Premier numéro'), (4, 11, 'Dernier numéro'), (4, 12, 'Fin de validité'),
  (4, 13, 'Démarrage du service d''impression'), (4, 14, '&Créer'), (4, 15, '&Voir'), (4, 16, 'Cartes rechargées'),
  (4, 17, 'Carte d''une autre société'), (4, 18, 'Autre carte'), (4, 19, 'Remise à zéro'),
  (4, 20, 'Nouvelle fin de validité'), (4, 21, '&Recharger'), (4, 22, 'Rechargement de cartes'),
  (4, 23, 'Lecture de cartes'), (4, 24, '&Lire'), (4, 25, 'Cartes lues'), (4, 26, 'Nombre de cartes'),
  (4, 27, 'Créer'), (4, 28, 'Imprimer les cartes'),
  (5, 0, 'Choisissez le lecteur');
