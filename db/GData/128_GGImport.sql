-- GGImport (128): the company's import definitions (GImport).
-- A line: Fields, the fields' names joined by Separator; SkipFirstLine for a file with a header.
CREATE TABLE ImportLine (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, Separator varchar(5) NULL,
  Fields varchar(1000) NULL, SkipFirstLine smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- A translation Code: the target code of each source code.
CREATE TABLE ImportTranslation (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Source varchar(50) NOT NULL, Target varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code, Source)
);
-- A builder Code: one row per column written; Source a field's name, '=text' or @COMPANY;
-- IsKey: the columns that find the row to update.
CREATE TABLE ImportBuilder (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, ColumnName varchar(50) NOT NULL, Source varchar(100) NULL,
  Translation_Code varchar(10) NULL, IsKey smallint NULL,
  PRIMARY KEY (CompanyCode, Code, ColumnName)
);
-- An import: the file (in the import folder) read with the line, written into TableName with the builder.
CREATE TABLE Import (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, FileName varchar(255) NULL,
  Line_Code varchar(10) NULL, Builder_Code varchar(10) NULL, TableName varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- A batch Code: its imports by Position (GUIGImport.exe company,batch runs it unattended).
CREATE TABLE ImportBatch (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Position int NOT NULL, Import_Code varchar(10) NULL,
  Label varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code, Position)
);
-- The contract customers of a partner's file: code;name;town;kind, kind H (hotel) or A (agency).
INSERT INTO ImportLine (CompanyCode, Code, Label, Separator, Fields, SkipFirstLine) VALUES
  ('1', 'CUSTLINE', 'Clients : code;nom;ville;type', ';', 'code;name;town;kind', 1);
INSERT INTO ImportTranslation (CompanyCode, Code, Source, Target) VALUES
  ('1', 'KIND', 'H', 'HOTEL'), ('1', 'KIND', 'A', 'AGENCE');
INSERT INTO ImportBuilder (CompanyCode, Code, ColumnName, Source, Translation_Code, IsKey) VALUES
  ('1', 'CUSTBLD', 'CompanyCode', '@COMPANY', NULL, 1),
  ('1', 'CUSTBLD', 'Code', 'code', NULL, 1),
  ('1', 'CUSTBLD', 'Name', 'name', NULL, 0),
  ('1', 'CUSTBLD', 'Town', 'town', NULL, 0),
  ('1', 'CUSTBLD', 'CustomerType', 'kind', 'KIND', 0);
INSERT INTO Import (CompanyCode, Code, Label, FileName, Line_Code, Builder_Code, TableName) VALUES
  ('1', 'CUSTOMERS', 'Clients sous contrat', 'customers.csv', 'CUSTLINE', 'CUSTBLD', 'ContractCustomer');
INSERT INTO ImportBatch (CompanyCode, Code, Position, Import_Code, Label) VALUES
  ('1', 'NIGHT', 1, 'CUSTOMERS', 'Import de nuit');
