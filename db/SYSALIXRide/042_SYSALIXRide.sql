-- SYSALIXRide (042): the ride contracts (GMRideContract; InvoiceMode: GSDControl's
-- IRide.RideForInvoicingModeEnum), their sale price groups (ContractPriceGroup) and the valuation
-- price group of each invoicing price group (ContractPriceGroupLink).
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PrivPG_CompanyCode varchar(10) NULL, PrivilegedPriceGroup varchar(10) NULL, InvoiceMode smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ContractPriceGroup (
  CompanyCode varchar(10) NOT NULL, Contract_Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  PRIMARY KEY (CompanyCode, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code)
);
CREATE TABLE ContractPriceGroupLink (
  CompanyCode varchar(10) NOT NULL, Contract_Code varchar(10) NOT NULL,
  IPriceGroup_CompanyCode varchar(10) NOT NULL, IPriceGroup_Code varchar(10) NOT NULL,
  RPriceGroup_CompanyCode varchar(10) NULL, RPriceGroup_Code varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Contract_Code, IPriceGroup_CompanyCode, IPriceGroup_Code)
);
