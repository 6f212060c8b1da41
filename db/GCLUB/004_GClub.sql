-- The club card database (DSN GCLUB, GCLUB.ini [Database] GCLUB): the club cards' management
-- models and their discount rate by number of passages. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  SwallingCard smallint NULL, Valid smallint NULL, MinPerOperation int NULL, MaxQuantity int NULL, MaxPerDay int NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL, ContractCustomer_Code varchar(10) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
CREATE TABLE DiscountModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL,
  Passage int NOT NULL, Rate float8 NULL, InsertDate timestamp NULL, UpdateDate timestamp NULL
);
