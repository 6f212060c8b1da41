-- GReportClient (080), after 114_GGCLient.sql whose tables it extends: the client database's tables
-- its reports read (DSN GGClient) beside those of 114_GGCLient.sql: the customers' sales
-- (ClientSaleOperation, with their more-infos: CTNUM the card numbers and their quantities,
-- LCARD/LMCRD the loyalty cards) and payments (ClientPaymentOperation), the families and their
-- members, the label of each info code (tmpInfoLabel, InfoType GCast), and the sale an entry of the
-- miles history comes from. A sale's TicketMinUnit and TicketUsage are text: the miles history
-- unites them with '' (none) for the miles given by hand.
CREATE TABLE ClientSaleOperation (
  CompanyCode varchar(10) NOT NULL, CashState_InternalRef varchar(20) NOT NULL, InternalRef float NOT NULL,
  TransactionCode int NULL, OperationType smallint NULL, AccountingDate timestamp NULL, OperationDate timestamp NULL,
  TicketCompanyCode varchar(10) NULL, TicketCode varchar(10) NULL, TicketMinUnit varchar(5) NULL, TicketUsage varchar(5) NULL,
  TicketLabel varchar(50) NULL, TicketPrice float NULL, TicketQuantity int NULL, Amount float NULL, RateTax float NULL,
  PriceGroupCode varchar(10) NULL, ContractCustomerCode varchar(10) NULL, ClientCode varchar(20) NULL, Voucher varchar(50) NULL,
  PRIMARY KEY (CompanyCode, CashState_InternalRef, InternalRef)
);
CREATE TABLE ClientSaleMoreInfo (
  ClientSaleOperation_CompanyCode varchar(10) NOT NULL, ClientSaleOperation_CashStateRef varchar(20) NOT NULL,
  ClientSaleOperation_InternalRef float NOT NULL, NumOrder smallint NOT NULL, MoreInfoCode varchar(10) NOT NULL,
  Info varchar(255) NULL, Quantity int NULL,
  PRIMARY KEY (ClientSaleOperation_CompanyCode, ClientSaleOperation_CashStateRef, ClientSaleOperation_InternalRef, NumOrder, MoreInfoCode)
);
CREATE TABLE ClientPaymentOperation (
  CompanyCode varchar(10) NOT NULL, CashState_InternalRef varchar(20) NOT NULL, InternalRef float NOT NULL,
  TransactionCode int NULL, AccountingDate timestamp NULL, OperationDate timestamp NULL, PaymentTypeCode varchar(10) NULL,
  Amount float NULL, Difference float NULL, CurrencyCode varchar(10) NULL, CurrencyAmount float NULL,
  ContractCustomerCode varchar(10) NULL, ClientCompanyCode varchar(10) NULL, ClientCode varchar(20) NULL, Voucher varchar(50) NULL,
  PRIMARY KEY (CompanyCode, CashState_InternalRef, InternalRef)
);
CREATE TABLE Family (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, Label varchar(50) NULL, FamilyType_ListCode varchar(10) NULL,
  FExternalRef varchar(50) NULL, Mailing smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Member (
  CompanyCode varchar(10) NOT NULL, Family_Code varchar(20) NOT NULL, Client_Code varchar(20) NOT NULL,
  FamilyChef smallint NULL, FamilyLink_ListCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Family_Code, Client_Code)
);
CREATE TABLE tmpInfoLabel (
  CompanyCode varchar(10) NOT NULL, InfoList_Code varchar(10) NOT NULL, Code varchar(10) NOT NULL, InfoType int NOT NULL,
  Label varchar(100) NULL,
  PRIMARY KEY (CompanyCode, InfoList_Code, Code, InfoType)
);
ALTER TABLE MileHisto ADD COLUMN IF NOT EXISTS TransactionCode int NULL, ADD COLUMN IF NOT EXISTS SaleRef float NULL,
  ADD COLUMN IF NOT EXISTS CashDeskRef varchar(20) NULL;
-- The orders (CurrentOrder being taken, EditOrder whose tickets were issued: the same columns) with
-- their lines (SO...) and their payments (CurrentPaymentOrder being taken, EncashPaymentOrder
-- cashed), as the order and payment lists and histories read them.
ALTER TABLE CurrentOrder ADD COLUMN IF NOT EXISTS IsQuote smallint NULL, ADD COLUMN IF NOT EXISTS InsertDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS ExpectedSaleDate timestamp NULL, ADD COLUMN IF NOT EXISTS EditionDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS CancelDate timestamp NULL, ADD COLUMN IF NOT EXISTS CancelReason_ListCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS Status_ListCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS OrderSource_ListCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS SaleCashDeskModel varchar(10) NULL, ADD COLUMN IF NOT EXISTS InternalRef varchar(20) NULL,
  ADD COLUMN IF NOT EXISTS SendToHome smallint NULL, ADD COLUMN IF NOT EXISTS Address1 varchar(50) NULL,
  ADD COLUMN IF NOT EXISTS Address2 varchar(50) NULL, ADD COLUMN IF NOT EXISTS Address3 varchar(50) NULL,
  ADD COLUMN IF NOT EXISTS PostCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS Town varchar(50) NULL,
  ADD COLUMN IF NOT EXISTS Country_ListCode varchar(10) NULL;
ALTER TABLE SOCurrentOrder ADD COLUMN IF NOT EXISTS TicketLabel varchar(50) NULL,
  ADD COLUMN IF NOT EXISTS StartValidityDate timestamp NULL, ADD COLUMN IF NOT EXISTS RealNumberOfPrinted int NULL;
CREATE TABLE IF NOT EXISTS EditOrder (LIKE CurrentOrder INCLUDING DEFAULTS INCLUDING CONSTRAINTS INCLUDING INDEXES);
CREATE TABLE IF NOT EXISTS SOEditOrder (LIKE SOCurrentOrder INCLUDING DEFAULTS INCLUDING CONSTRAINTS INCLUDING INDEXES);
ALTER TABLE EncashPaymentOrder ADD COLUMN IF NOT EXISTS CurrencyCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS CurrencyAmount float NULL, ADD COLUMN IF NOT EXISTS Difference float NULL,
  ADD COLUMN IF NOT EXISTS EndValidityDate timestamp NULL, ADD COLUMN IF NOT EXISTS EncashDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS InsertDate timestamp NULL, ADD COLUMN IF NOT EXISTS CancelDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS CancelReason_ListCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS InternalStatus smallint NULL,
  ADD COLUMN IF NOT EXISTS ContractCustomer_Code varchar(10) NULL, ADD COLUMN IF NOT EXISTS Comment varchar(255) NULL,
  ADD COLUMN IF NOT EXISTS MainCurrencyCode varchar(10) NULL;
CREATE TABLE IF NOT EXISTS CurrentPaymentOrder (LIKE EncashPaymentOrder INCLUDING DEFAULTS INCLUDING CONSTRAINTS INCLUDING INDEXES);
