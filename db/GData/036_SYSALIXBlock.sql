-- SYSALIXBlock (010): the rights on the block contracts (see, change), given to the ADMIN profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SGDBlockContract', NULL, 'Contrats de bloc', 0), ('SGDBlockContractUpd', NULL, 'Contrats de bloc (modification)', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SGDBlockContract'), ('1', 'ADMIN', 'SGDBlockContractUpd');
