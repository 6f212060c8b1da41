-- The site this machine is, after every module's services: its cash desk, found by this machine's
-- key (registry Installation\KM, written by data/register.sh with the installer's value), and the
-- services company 1's profile SITE grants its modules (the contract invoicing, the card plug-ins),
-- the card plug-ins' also to ADMIN.
INSERT INTO CashDesk (CompanyCode, Code, Label, LockKey, IsCentral) VALUES ('1', '001', 'Caisse 1', '6K6I6G6R6M6K6J6X6K6S', 1);
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SEPClubCard', NULL, 'Cartes club', 0), ('SEPHobbiesCard', NULL, 'Cartes multi-activités', 0),
  ('SEPActionCard', NULL, 'Cartes action', 0), ('SEPFreeTimeCard', NULL, 'Cartes temps libre', 0),
  ('SEPContreMarque', NULL, 'Contremarques', 0), ('SSkiTime', NULL, 'Cartes Temposki', 0),
  ('SSTWaitTime', NULL, 'Temps d''attente Temposki', 0), ('SEPSTGMLoyaltyCard', NULL, 'Cartes de fidélité par âge', 0),
  ('SEPLoyaltyMilesCard', NULL, 'Cartes de fidélité miles', 0)
  ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code)
  SELECT '1', 'SITE', s.Code FROM (VALUES ('SFStandardContract'), ('SFBlockContract'), ('SFCommContract'), ('SFRideContract'),
    ('SFBedDayContract'), ('SFReservationContract'), ('SFSectorContract')) AS s(Code)
  ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code)
  SELECT '1', p.Code, s.Code FROM (VALUES ('SITE'), ('ADMIN')) AS p(Code),
    (VALUES ('SEPClubCard'), ('SEPHobbiesCard'), ('SEPActionCard'), ('SEPFreeTimeCard'), ('SEPContreMarque'),
            ('SSkiTime'), ('SSTWaitTime'), ('SEPSTGMLoyaltyCard'), ('SEPLoyaltyMilesCard')) AS s(Code)
  ON CONFLICT DO NOTHING;
-- The access-control window's actions (032 frmDisplay), the administrator's.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SSBlockUnblock', NULL, 'Blocage des supports', 0), ('SSEraseRecycle', NULL, 'Recyclage des supports', 0),
  ('SSRecyclePermission', NULL, 'Recyclage des droits', 0)
  ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SSBlockUnblock'), ('1', 'ADMIN', 'SSEraseRecycle'), ('1', 'ADMIN', 'SSRecyclePermission')
  ON CONFLICT DO NOTHING;
