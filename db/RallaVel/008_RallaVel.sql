-- RallaVel (008): the reservation contracts (GMRallaVelContract). CType: EContractType (0 by
-- resource, 1 by group); DurationUnit: ERefUnit.
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL, CType smallint NOT NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL,
  IPriceGroup_CompanyCode varchar(10) NULL, IPriceGroup_Code varchar(10) NULL,
  Price float8 NULL, Tax_CompanyCode varchar(10) NULL, TaxCode varchar(10) NULL,
  Duration float8 NULL, DurationUnit smallint NOT NULL,
  PRIMARY KEY (CompanyCode, Code)
);
