-- SYSALIXComm (007): the commission contracts (GMCommContract), their price groups
-- (ContractPriceGroup; PGType: ECPGType, 0 sale, 1 invoicing) and their commission rate per
-- period type of their calendar (ContractComm).
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL, StartCommDate timestamp NULL,
  Turnover float8 NULL, Currency_CompanyCode varchar(10) NULL, CurrencyCode varchar(10) NULL, Discount float8 NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Code varchar(10) NULL,
  SGroupTicket_CompanyCode varchar(10) NULL, SGroupTicket_Code varchar(10) NULL,
  IGroupTicket_CompanyCode varchar(10) NULL, IGroupTicket_Code varchar(10) NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PrivilegedPriceGroup varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ContractPriceGroup (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, Contract_Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL, PGType smallint NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE ContractComm (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, Contract_Code varchar(10) NOT NULL,
  PeriodType_Code varchar(10) NULL, DiscountRate float8 NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
