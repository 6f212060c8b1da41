-- DrariRia (075): its message file (Message\GMDrariRia.mdb, DSN GMDrariRia). Domains: GDeclaration.EGGRentDomain
-- (2 main rental window, 4 duration types: 0 hour, 1 day; 7 return window, 10 remain detail,
-- 13 return without badge, 15 rental stock); codes: each form's message enum.
CREATE TABLE Message (Domain int NOT NULL, Code int NOT NULL, Message varchar(255) NULL, PRIMARY KEY (Domain, Code));
INSERT INTO Message (Domain, Code, Message) VALUES
  (2, 0, 'Location'), (2, 1, 'Location'), (2, 2, 'Location supplémentaire'), (2, 3, 'Retour'), (2, 4, 'Retour sans badge'),
  (4, 0, 'Heure'), (4, 1, 'Jour'),
  (7, 0, 'Retour'), (7, 1, 'Client'), (7, 2, 'Code'), (7, 3, 'Nom'), (7, 4, 'Prénom'), (7, 5, 'Code postal'), (7, 6, 'Ville'), (7, 7, 'Caution'), (7, 8, 'Reste'), (7, 9, 'Articles'), (7, 10, 'Type'), (7, 11, 'Article'), (7, 12, 'Début'), (7, 13, 'Modèle'), (7, 14, 'Prix prévu'), (7, 15, 'Taille'), (7, 16, 'Prix réel'), (7, 17, 'Durée réelle'), (7, 18, 'Différence'), (7, 19, 'Différence'), (7, 20, 'Total'), (7, 21, 'Retour'), (7, 22, 'OK'), (7, 23, 'Annuler'), (7, 24, 'Rendre avec paiement ?'), (7, 25, 'Retour'), (7, 26, 'Tout retourner'), (7, 27, 'Détail'), (7, 28, 'Groupe tarif'), (7, 29, 'Durée'), (7, 30, 'Échange'), (7, 31, 'Caution à rendre : '),
  (13, 0, 'Retour sans badge'), (13, 1, 'OK'), (13, 2, 'Annuler'), (13, 3, 'Article'), (13, 4, 'Aucune location de cet article'),
  (10, 0, 'Détail du reste'), (10, 1, 'Article'), (10, 2, 'Début'), (10, 3, 'Fin'), (10, 4, 'Prix prévu'),
  (10, 5, 'Prix réel'), (10, 6, 'OK'),
  (15, 0, 'Stock de location'), (15, 1, 'Type'), (15, 2, 'Taille'), (15, 3, 'Articles'), (15, 4, 'Loués'),
  (15, 5, 'Libres'), (15, 6, 'OK');
