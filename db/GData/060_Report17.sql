-- Report17 (060): the company its reports are made for (code 17, hard-coded in the program) and
-- that company's administrator cashier (ADMIN, password ADMIN), who logs in to it.
INSERT INTO Company (Code, Name, UseTax, WithDongle) VALUES ('17', 'GALMELIN', 1, 0);
INSERT INTO Profile (CompanyCode, Code, Label) VALUES ('17', 'ADMIN', 'Administrateur');
INSERT INTO Cashier (CompanyCode, Code, Name, Surname, Password, Profile_Code, Admin)
  VALUES ('17', 'ADMIN', 'Administrateur', '', 'ADMIN', 'ADMIN', 1);
