-- GGExport (127): the company's export batches and their exports (GBatch, GExport).
-- AllowAutomatic: the batch may run unattended (GUIGExport.exe company,batch).
CREATE TABLE ExportBatch (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, AllowAutomatic smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- Query: SQL of the export database, @COMPANY, @STARTDATE and @ENDDATE standing for the run's
-- company and dates; FileName: in the export folder, {0:format} for the start date; Separator:
-- between values (a tab when empty); WithHeader: the columns' names first.
CREATE TABLE Export (
  CompanyCode varchar(10) NOT NULL, Batch_Code varchar(10) NOT NULL, Code varchar(10) NOT NULL, Position int NULL,
  Label varchar(50) NULL, Query varchar(2000) NULL, FileName varchar(255) NULL, Separator varchar(5) NULL,
  WithHeader smallint NULL,
  PRIMARY KEY (CompanyCode, Batch_Code, Code)
);
INSERT INTO ExportBatch (CompanyCode, Code, Label, AllowAutomatic) VALUES
  ('1', 'NIGHT', 'Export de nuit', 1),
  ('1', 'MANUAL', 'Export à la demande', 0);
INSERT INTO Export (CompanyCode, Batch_Code, Code, Position, Label, Query, FileName, Separator, WithHeader) VALUES
  ('1', 'NIGHT', 'CUSTOMERS', 1, 'Clients sous contrat',
   'SELECT Code, Name, Town FROM ContractCustomer WHERE CompanyCode=@COMPANY ORDER BY Code', 'customers.csv', ';', 1),
  ('1', 'NIGHT', 'TICKETS', 2, 'Produits créés la veille',
   'SELECT Code, MinUnit, Label, InsertDate FROM Ticket WHERE CompanyCode=@COMPANY AND InsertDate BETWEEN @STARTDATE AND @ENDDATE ORDER BY Code',
   'tickets_{0:yyyyMMdd}.csv', ';', 1),
  ('1', 'MANUAL', 'CASHIERS', 1, 'Caissiers', 'SELECT Code, Name FROM Cashier WHERE CompanyCode=@COMPANY ORDER BY Code', 'cashiers.txt', '', 0);
