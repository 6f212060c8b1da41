-- The miles card database (DSN GLoyaltyMiles, GLoyaltyMiles.ini [Database] GLoyaltyMiles): the
-- models, the price groups that earn miles in each model, and the miles of each ticket and
-- calendar period in those groups. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  Credit_InitialAmount int NULL, Credit_BasicPGCompanyCode varchar(10) NULL, Credit_BasicPGCode varchar(10) NULL,
  Debit_MinUse int NULL, Debit_MaxUse int NULL,
  Debit_TGroupCompanyCode varchar(10) NULL, Debit_TGroupType varchar(10) NULL, Debit_TGroupCode varchar(10) NULL,
  Debit_TicketCompanyCode varchar(10) NULL, Debit_TicketCode varchar(10) NULL, Debit_TicketMinUnit int NULL,
  Debit_Percent int NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
CREATE TABLE ContractPriceGroup (
  Contract_CompanyCode varchar(10) NOT NULL, Contract_CardType int NOT NULL, Contract_Code varchar(10) NOT NULL,
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Exclusive smallint NULL,
  PRIMARY KEY (Contract_CompanyCode, Contract_CardType, Contract_Code, CompanyCode, Code)
);
CREATE TABLE Miles (
  Contract_CompanyCode varchar(10) NOT NULL, Contract_CardType int NOT NULL, Contract_Code varchar(10) NOT NULL,
  PG_CompanyCode varchar(10) NOT NULL, PG_Code varchar(10) NOT NULL,
  Ticket_CompanyCode varchar(10) NOT NULL, Ticket_Code varchar(10) NOT NULL, Ticket_MinUnit int NOT NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Type int NULL, Calendar_Code varchar(10) NULL,
  Calendar_PeriodCode varchar(10) NULL, Miles int NULL, MoreMiles int NULL
);
