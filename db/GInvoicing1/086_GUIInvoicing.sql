-- GUIInvoicing (086): the dunning letters of company 1's invoicing database (GInvoicing's GMLetter):
-- the letters made per contract customer and level, the invoices each lists (late or current),
-- the letter template per level and nationality, and the language of each nationality.
CREATE TABLE Letter (
  InternalRef float NOT NULL PRIMARY KEY, B2BCompanyCode varchar(10) NULL, B2BCode varchar(20) NULL, B2BName varchar(100) NULL,
  B2BNationality varchar(30) NULL, B2BContactName varchar(100) NULL, B2BContactSurname varchar(100) NULL,
  B2BAddress1 varchar(100) NULL, B2BAddress2 varchar(100) NULL, B2BAddress3 varchar(100) NULL, B2BZipCode varchar(20) NULL,
  B2BTown varchar(100) NULL, B2BCountry varchar(100) NULL, B2BMail varchar(255) NULL, B2BDefaultPayment varchar(30) NULL,
  B2BPaymentExp varchar(30) NULL, B2BPaymentExpCalc varchar(30) NULL, B2BDebit float NULL, B2BCredit float NULL,
  B2BBalance float NULL, LetterLevel int NULL, InsertDate timestamp NULL, LetterPrinted smallint NULL, LetterDate timestamp NULL
);
CREATE TABLE LetterDetail (LetterInternalRef float NOT NULL, ItemCode varchar(20) NOT NULL, ItemDate timestamp NULL,
  ItemAmount float NULL, ItemType smallint NULL, PRIMARY KEY (LetterInternalRef, ItemCode));
CREATE TABLE LetterConfig (LetterLevel int NOT NULL, Nationality varchar(30) NOT NULL, TemplatePath varchar(512) NULL,
  PRIMARY KEY (LetterLevel, Nationality));
CREATE TABLE Language (CompanyCode varchar(10) NOT NULL, InfoListItem_List varchar(10) NOT NULL,
  InfoListItem_Code varchar(30) NOT NULL, Language varchar(30) NULL, PRIMARY KEY (CompanyCode, InfoListItem_List, InfoListItem_Code));
