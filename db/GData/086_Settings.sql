-- GUIInvoicing (086) general configuration: the accounts each company may use (frmGlobalConfig's
-- list of accounts an invoice names: an account of the company, listed for it here).
CREATE TABLE AccountCompany (
  Account_CompanyCode varchar(10) NOT NULL, Account_Code varchar(10) NOT NULL, Company_Code varchar(10) NOT NULL,
  PRIMARY KEY (Account_CompanyCode, Account_Code, Company_Code)
);
