-- SYSALIXBlock (010): the block contracts (GMBlockContract), their sale price groups
-- (ContractPriceGroup), invoicing price groups (ContractPGInvoicing) and discount blocks
-- (ContractDiscount: up to MaximumPrice of turnover, Rate percent, per currency).
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Type int NULL, Calendar_Code varchar(10) NULL,
  Group_CompanyCode varchar(10) NULL, Group_Type varchar(30) NULL, Group_Code varchar(10) NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PrivilegedPriceGroup varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ContractPriceGroup (
  CompanyCode varchar(10) NOT NULL, Contract_Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  PRIMARY KEY (CompanyCode, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code)
);
CREATE TABLE ContractPGInvoicing (
  CompanyCode varchar(10) NOT NULL, Contract_Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  PRIMARY KEY (CompanyCode, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code)
);
CREATE TABLE ContractDiscount (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, Contract_Code varchar(10) NOT NULL,
  Label varchar(50) NULL, TCurrency_CompanyCode varchar(10) NULL, TCurrencyCode varchar(10) NULL,
  MaximumPrice float8 NULL, Rate float8 NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
