-- gdata.mdb's model: the general database of a site kept in Access, the file VATChangeManager (017)
-- backs up (gdataold.mdb, gdatanew.mdb) and swaps at a VAT change, G7Version (067) reads for this
-- machine's cash desk (CashDesk by LockKey) and TransferDataBase (064) checks. Here the general
-- database the programs open by the DSN GData is the SQL Server stand-in (db/GData/); this file holds
-- its companies, cash desks and configuration in their plainest form (columns as in db/GData, a
-- company code in 5 characters as the model scripts hold it).
CREATE TABLE Company (
  Code VARCHAR(5) NOT NULL PRIMARY KEY,
  Name VARCHAR(50) NULL
);
CREATE TABLE CashDesk (
  CompanyCode VARCHAR(5) NOT NULL, Code VARCHAR(10) NOT NULL, Label VARCHAR(50) NULL, LockKey VARCHAR(50) NULL,
  CashDeskModel_Code VARCHAR(10) NULL, CashDeskType_Code VARCHAR(10) NULL, IsCentral SMALLINT NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Config (
  MainCurrency_CompanyCode VARCHAR(5) NULL,
  MainCurrency_Code VARCHAR(10) NULL
);
