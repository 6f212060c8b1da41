-- The counter-mark (exchange voucher) card database (DSN GARDAVAN, GARDAVAN.ini [Database]
-- GARDAVAN): the cards' management models. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  SwallingCard smallint NULL, Validity int NULL, Valid smallint NULL, MinPerOperation int NULL,
  MaxQuantity int NULL, MaxPerDay int NULL,
  Ticket_CompanyCode varchar(10) NULL, Ticket_Code varchar(10) NULL, Ticket_MinUnit int NULL,
  ContractCustomer_CompanyCode varchar(10) NULL, ContractCustomer_Code varchar(10) NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
