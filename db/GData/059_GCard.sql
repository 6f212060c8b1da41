-- The card administration's rights (059 GCard, 021 GGCardSystem, 083 GUICard): the card
-- systems a company and a cashier may use, creating, reloading cards and setting the card
-- systems. The company gets them through its site profile, the administrator through ADMIN.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SEPPrivateCardG7Magcard', NULL, 'Cartes privatives magnétiques', 0),
  ('SEPPrivateCardG7Keycard', NULL, 'Cartes privatives à clé', 0),
  ('SEPPrivateCardG7Barcode', NULL, 'Cartes privatives code-barre', 0),
  ('SEPLoyaltyCardG7Barcode', NULL, 'Cartes de fidélité code-barre', 0),
  ('SEPLoyaltyCardG7Keycard', NULL, 'Cartes de fidélité à clé', 0),
  ('SEPCreateCard', NULL, 'Création de cartes', 0),
  ('SEPReloadCard', NULL, 'Rechargement de cartes', 0),
  ('SEPCardSystem', NULL, 'Systèmes de cartes', 0);
INSERT INTO Profile (CompanyCode, Code, Label) VALUES ('1', 'SITE', 'Site');
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code)
  SELECT '1', p.Code, s.Code FROM (VALUES ('SITE'), ('ADMIN')) AS p(Code),
    (VALUES ('SEPPrivateCardG7Magcard'), ('SEPPrivateCardG7Keycard'), ('SEPPrivateCardG7Barcode'),
            ('SEPLoyaltyCardG7Barcode'), ('SEPLoyaltyCardG7Keycard'), ('SEPCreateCard'),
            ('SEPReloadCard'), ('SEPCardSystem')) AS s(Code);
UPDATE Company SET Profile_Code = 'SITE' WHERE Code = '1';
-- The supports company 1's card systems (db/GGCardSystem/059_GCard.sql) use on this machine's
-- devices (data/LocalIni/GDevice.ini): magnetic cards read by reader 1, the TC42 terminal (source
-- 4, the reader); loyalty cards read by reader 2, the barcode reader, and printed on printer 1,
-- the ticket printer (support type 2, as the loyalty card systems look their printer up).
INSERT INTO Support (CompanyCode, Code, Label) VALUES ('1', 'CARD', 'Carte magnétique'), ('1', 'FID', 'Carte de fidélité');
INSERT INTO ViewSupport (CompanyCode, Support_Code, ReaderCode, ReaderSource) VALUES ('1', 'CARD', '1', '4'), ('1', 'FID', '2', '4');
INSERT INTO PrintSupport (CompanyCode, Support_Code, SupportType, PrinterCode, PrinterSource) VALUES ('1', 'FID', 2, '1', '0');
