-- GGResource's message file (Message\GMGGResource.mdb): the errors of the resources (domain 0),
-- of the reservations (3) and of the data layer (4, GMGResource's Error_Renamed).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (0, 0, 'La société est obligatoire'),
  (0, 1, 'Le code est obligatoire'),
  (0, 2, 'Ressource mère introuvable'),
  (3, 0, 'La société est obligatoire'),
  (3, 1, 'La référence est obligatoire'),
  (3, 2, 'Les dates sortent de la réservation mère'),
  (3, 3, 'Ressource déjà utilisée'),
  (3, 5, 'Le groupe dépasse celui de la réservation mère'),
  (3, 6, 'Ressource non réservée'),
  (4, 0, 'Ressource introuvable'),
  (4, 1, 'Client introuvable'),
  (4, 3, 'Réservation introuvable'),
  (4, 4, 'Ressource mère introuvable'),
  (4, 5, 'Client référencé en double'),
  (4, 6, 'Client de référence introuvable'),
  (4, 7, 'Billet introuvable'),
  (4, 9, 'Occupation de la ressource illisible'),
  (4, 10, 'Ressource occupée'),
  (4, 11, 'Période de référence illisible'),
  (4, 19, 'Réservations du client illisibles'),
  (4, 20, 'Capacité de la ressource dépassée'),
  (4, 21, 'Réservation déjà faite'),
  (4, 22, 'Ressource réservée par le client de référence'),
  (4, 24, 'Pas de réservation de référence');
