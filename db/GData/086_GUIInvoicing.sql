-- GUIInvoicing (086): the rights its login and menus ask for, given to the ADMIN profile, and the
-- company's own services (profile SOCIETE: the ride contracts, which the company must allow too).
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SFConfig', NULL, 'Configuration de la facturation', 0), ('SFStandardContract', NULL, 'Contrats standards', 0),
  ('SFBlockContract', NULL, 'Contrats à remise', 0), ('SFCommContract', NULL, 'Contrats à commission', 0),
  ('SFReservationContract', NULL, 'Contrats de réservation', 0), ('SFRideContract', NULL, 'Contrats courses', 0),
  ('SFInvoice', NULL, 'Factures', 0), ('SFInvoiceUpd', NULL, 'Factures (modification)', 0),
  ('SFPayment', NULL, 'Paiements', 0), ('SFPaymentUpd', NULL, 'Paiements (modification)', 0),
  ('SFAdjustment', NULL, 'Régularisations', 0), ('SFAdjustmentUpd', NULL, 'Régularisations (modification)', 0),
  ('SFAdjAccount', NULL, 'Régularisations comptables', 0), ('SFDunningLetter', NULL, 'Lettres de relance', 0)
  ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code)
  SELECT '1', 'ADMIN', Code FROM Service WHERE Code IN ('SFConfig', 'SFStandardContract', 'SFBlockContract', 'SFCommContract',
    'SFReservationContract', 'SFRideContract', 'SFInvoice', 'SFInvoiceUpd', 'SFPayment', 'SFPaymentUpd', 'SFAdjustment',
    'SFAdjustmentUpd', 'SFAdjAccount', 'SFDunningLetter')
  ON CONFLICT DO NOTHING;
INSERT INTO Profile (CompanyCode, Code, Label) VALUES ('1', 'SOCIETE', 'Services de la société') ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES ('1', 'SOCIETE', 'SFRideContract') ON CONFLICT DO NOTHING;
UPDATE Company SET Profile_Code = 'SOCIETE' WHERE Code = '1' AND COALESCE(Profile_Code, '') = '';
