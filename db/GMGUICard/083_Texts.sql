-- GUICard (083): the rest of its message texts (DSN GMGUICard), beside 083_GUICard.sql: domain 8
-- (GDeclaration.EUIDataDomain.EUIDDReportCardGroupList), the headings of the printed card group list.
INSERT INTO Message (Domain, Code, Message) VALUES
  (8, 0, 'Liste des lots'), (8, 1, 'Edité le'), (8, 2, 'Société'), (8, 3, 'Nombre de cartes'),
  (8, 4, 'Premier numéro'), (8, 5, 'Dernier numéro'), (8, 6, 'Libellé'), (8, 7, 'Calendrier'),
  (8, 8, 'Modèle de gestion'), (8, 9, 'Code secret');
