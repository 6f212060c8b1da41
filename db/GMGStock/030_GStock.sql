-- GStock (030): its message file (Message\GMGStock.mdb, DSN GMGStock). Domains (GDeclaration.EDomain):
-- 1 global errors, 2 flow book levels (EReportLevel), 3 flow book criteria (EReportCriteriaType),
-- 4 comparisons (EReportComparison), 5 flow types (EFlowType), 6 sale flow types (ESaleFlowType),
-- 7 server manager (0: name), 8 contingent book levels, 9 contingent book criteria, 10 contingents.
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 1, 'Un autre stock de ce propriétaire gère déjà un ticket de cet article'),
  (2, 1, 'Article'), (2, 2, 'Utilisateur propriétaire'), (2, 3, 'Caisse propriétaire'),
  (2, 4, 'Modèle de caisse propriétaire'), (2, 5, 'Exploitant propriétaire'), (2, 6, 'Date'),
  (2, 7, 'Raison'), (2, 8, 'Utilisateur'), (2, 9, 'Caisse'), (2, 10, 'Modèle de caisse'), (2, 11, 'Exploitant'),
  (3, 1, 'Stock'), (3, 2, 'Article'), (3, 3, 'Raison'), (3, 4, 'Utilisateur'), (3, 5, 'Caisse'),
  (3, 6, 'Modèle de caisse'), (3, 7, 'Exploitant'), (3, 8, 'Utilisateur propriétaire'), (3, 9, 'Caisse propriétaire'),
  (3, 10, 'Modèle de caisse propriétaire'), (3, 11, 'Exploitant propriétaire'), (3, 12, 'Quantité'),
  (3, 13, 'Stock lié'), (3, 14, 'Type de mouvement'),
  (4, 1, '='), (4, 2, '<>'), (4, 3, '>'), (4, 4, '<'), (4, 5, '>='), (4, 6, '<='),
  (5, 1, 'Vente'), (5, 2, 'Gestion'),
  (6, 0, 'Consommation'), (6, 1, 'Approvisionnement'),
  (7, 0, 'Serveur de stock'),
  (8, 6, 'Date'), (8, 8, 'Utilisateur'), (8, 9, 'Caisse'), (8, 10, 'Modèle de caisse'), (8, 11, 'Exploitant'),
  (8, 12, 'Contingent'), (8, 13, 'Calendrier'), (8, 14, 'Période'), (8, 15, 'Groupe'), (8, 16, 'Client B2B'),
  (9, 4, 'Utilisateur'), (9, 5, 'Caisse'), (9, 6, 'Modèle de caisse'), (9, 7, 'Exploitant'), (9, 15, 'Contingent'),
  (9, 16, 'Calendrier'), (9, 17, 'Catégorie de prix'), (9, 18, 'Groupe'), (9, 19, 'Client B2B'),
  (10, 0, 'Un contingent existe déjà pour ce groupe, ce client et cette catégorie');
