-- The units of a duration (ERefUnit, Unit.RefUnit) in GData's message file, domain 41
-- (GUI's GGUIDrefUnit): the list RallaVel's group contracts choose their duration unit from.
INSERT INTO Message (Domain, Code, Message) VALUES
  (41, 1, 'Temps'), (41, 2, 'Seconde'), (41, 3, 'Minute'), (41, 4, 'Heure'),
  (41, 5, 'Jour'), (41, 6, 'Semaine'), (41, 7, 'Mois'), (41, 8, 'Année');
