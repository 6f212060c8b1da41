-- The action (discount) card database (DSN GACTION, GACTION.ini [Database] GACTION): the
-- management models. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  SwallingCard smallint NULL, Valid smallint NULL, DiscountRate float8 NULL, MaxDiscountAmount float8 NULL,
  TGroup_CompanyCode varchar(10) NULL, TGroup_Code varchar(10) NULL,
  ContractCustomer_CompanyCode varchar(10) NULL, ContractCustomer_Code varchar(10) NULL, BusinessRoundRule int NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
