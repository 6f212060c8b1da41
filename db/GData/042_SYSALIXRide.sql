-- SYSALIXRide (042): the rights on the ride contracts (see, change), given to the ADMIN profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SGDRideContract', NULL, 'Contrats de passages', 0), ('SGDRideContractUpd', NULL, 'Contrats de passages (modification)', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SGDRideContract'), ('1', 'ADMIN', 'SGDRideContractUpd');
