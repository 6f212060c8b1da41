-- The card database (DSN GCard, GCard.ini [Database] GCard): the card groups (lots) of a company,
-- allowed (CardGroupType 1) or forbidden (0), numbered in a range (NumberingType 1: First/Last)
-- or by a list of numbers (2: CardGroupCardNumber), and the cash desk models and cash desks that
-- refuse their cards. Booleans are 1/0.
CREATE TABLE CardGroup (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, CardGroupType int NOT NULL,
  CardSystem_Code int NOT NULL, NumberingType int NOT NULL, OwnerCompanyCode varchar(10) NULL,
  CardType int NOT NULL, FirstCardNumber int NULL, LastCardNumber int NULL, Label varchar(50) NULL,
  Valid smallint NULL, InputSecretCode smallint NULL, SecretCode varchar(10) NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Type int NULL, Calendar_Code varchar(10) NULL,
  ManagementModel_CompanyCode varchar(10) NULL, ManagementModel_Type int NULL, ManagementModel_Code varchar(10) NULL,
  FamilyCard smallint NULL, InitialCredit float8 NULL, MaxDebitForCard float8 NULL, CurrencyCode varchar(10) NULL,
  OneDebitOnly smallint NULL, InsertDate timestamp NULL, UpdateDate timestamp NULL, ClientCode varchar(20) NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE CardGroupCardNumber (
  CompanyCode varchar(10) NOT NULL, CardGroup_InternalRef float8 NOT NULL, CardNumber varchar(32) NOT NULL
);
CREATE TABLE CardCashDeskModel (
  CompanyCode varchar(10) NOT NULL, CardGroup_InternalRef float8 NOT NULL,
  CashDeskModel_CompanyCode varchar(10) NOT NULL, CashDeskModel_Code varchar(10) NOT NULL
);
CREATE TABLE CardCashDesk (
  CompanyCode varchar(10) NOT NULL, CardGroup_InternalRef float8 NOT NULL,
  CashDesk_CompanyCode varchar(10) NOT NULL, CashDesk_Code varchar(10) NOT NULL
);
