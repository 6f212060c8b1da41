-- The age-bracket loyalty card database (DSN SELSAREN, SelsaRen.ini [Database] SELSAREN): the
-- cards' management models and their age brackets (signs are GDeclaration.ESignList codes).
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PrivilegedPriceGroup varchar(10) NULL, InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
CREATE TABLE AgeSectionModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, InternalRef varchar(20) NOT NULL,
  MinAge int NULL, MinSign int NULL, MaxAge int NULL, MaxSign int NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL,
  CustomerType_CompanyCode varchar(10) NULL, CustomerType_Code varchar(10) NULL,
  PRIMARY KEY (CompanyCode, CardType, Code, InternalRef)
);
