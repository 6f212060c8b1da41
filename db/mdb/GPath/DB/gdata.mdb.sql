-- gdata.mdb of the data folder (GPath\DB), made from its model ModelDB\gdata.mdb: the site's rows of
-- db/GData (company 1, this machine's cash desk with the key data/register.sh writes, the main currency).
.read G7Path/ModelDB/gdata.mdb.sql
INSERT INTO Company (Code, Name) VALUES ('1', 'Société');
INSERT INTO CashDesk (CompanyCode, Code, Label, LockKey, IsCentral) VALUES ('1', '001', 'Caisse 1', '6K6I6G6R6M6K6J6X6K6S', 1);
INSERT INTO Config VALUES ('1', 'EUR');
