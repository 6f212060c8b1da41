-- BraleDor (056): the rights on the bed-day contracts (see, change), given to the ADMIN profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SGDBedDayContract', NULL, 'Contrats de journées', 0), ('SGDBedDayContractUpd', NULL, 'Contrats de journées (modification)', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SGDBedDayContract'), ('1', 'ADMIN', 'SGDBedDayContractUpd');
