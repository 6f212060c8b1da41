-- SYSALIXComm (007): the rights on the commission contracts (see, change), given to the ADMIN profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SGDCommContract', NULL, 'Contrats de commission', 0), ('SGDCommContractUpd', NULL, 'Contrats de commission (modification)', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SGDCommContract'), ('1', 'ADMIN', 'SGDCommContractUpd');
