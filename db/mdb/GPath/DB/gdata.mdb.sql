-- gdata.mdb, the general database of a site kept in Access: the file VATChangeManager (017) backs up
-- (gdataold.mdb, gdatanew.mdb) and swaps at a VAT change. Here the general database the programs
-- open by the DSN GData is the SQL Server stand-in (db/GData/); this file holds its configuration
-- table in its plainest form.
CREATE TABLE Config (
  MainCurrency_CompanyCode VARCHAR(10) NULL,
  MainCurrency_Code VARCHAR(10) NULL
);
INSERT INTO Config VALUES ('1', 'EUR');
