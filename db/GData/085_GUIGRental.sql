-- GUIGRental (085): the rights its current-rental list and rental window ask for (open/update, delete),
-- given to the ADMIN profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SRRentalUpdate', NULL, 'Location (modification)', 0), ('SRRentalDelete', NULL, 'Location (suppression)', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SRRentalUpdate'), ('1', 'ADMIN', 'SRRentalDelete');
