-- RallaVel (008): the rights on the reservation contracts (see, change), given to the ADMIN profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SGDReservationContract', NULL, 'Contrats de réservation', 0), ('SGDReservationContractUpd', NULL, 'Contrats de réservation (modification)', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SGDReservationContract'), ('1', 'ADMIN', 'SGDReservationContractUpd');
