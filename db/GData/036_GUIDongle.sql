-- GUIDongle (014), on GData's cashiers (036_GData.sql): the super administrator SADM, whose
-- password opens the dongle tool in its programming mode (GCashier.IsSuperAdmin).
INSERT INTO Cashier (CompanyCode, Code, Name, Surname, Password, Profile_Code, Admin)
  VALUES ('1', 'SADM', 'Super administrateur', '', 'SADM', 'ADMIN', 1);
