-- GAccount (116): the accounts (GAccount.ini [Database] DSN, by default GData): the cash states
-- loaded from the sale side with their sales (SaleOperation, with the more-infos to keep in
-- SaleMoreInfo) and payments (PaymentOperation), the customer orders' operations
-- (OrderOperation, OrderMoreInfo), which invoice billed them (...OperationInvoice: InvoiceType 0
-- the sale, 1 its discount, 2 its commission; flags BInvoice and BDiscount), and what the ride
-- contract customers are invoiced for (InvoicingFilter). A cash state's InternalRef is text.
-- CashState, SaleOperation and SaleMoreInfo may have been made before by 114_GAccount.sql (the
-- same tables, written at the same time by another part): they are made if missing and given
-- their columns.
CREATE TABLE IF NOT EXISTS CashState (
  CompanyCode varchar(10) NOT NULL, InternalRef varchar(20) NOT NULL, PRIMARY KEY (CompanyCode, InternalRef)
);
ALTER TABLE CashState ALTER COLUMN InternalRef TYPE varchar(20),
  ADD COLUMN IF NOT EXISTS UserCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS CashDeskModelCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS CashDeskCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS PositionNumber int NULL,
  ADD COLUMN IF NOT EXISTS AccountingDate timestamp NULL, ADD COLUMN IF NOT EXISTS OpenDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS CloseDate timestamp NULL, ADD COLUMN IF NOT EXISTS Status smallint NULL;
CREATE TABLE IF NOT EXISTS SaleOperation (
  CompanyCode varchar(10) NOT NULL, CashState_InternalRef varchar(20) NOT NULL, InternalRef float NOT NULL,
  PRIMARY KEY (CompanyCode, CashState_InternalRef, InternalRef)
);
ALTER TABLE SaleOperation ALTER COLUMN CashState_InternalRef TYPE varchar(20), ALTER COLUMN InternalRef TYPE float,
  ADD COLUMN IF NOT EXISTS TransactionCode int NULL, ADD COLUMN IF NOT EXISTS OperationType smallint NULL,
  ADD COLUMN IF NOT EXISTS MainInternalRef float NULL, ADD COLUMN IF NOT EXISTS OperationDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS Label varchar(255) NULL, ADD COLUMN IF NOT EXISTS TicketCompanyCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS TicketCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS TicketMinUnit smallint NULL,
  ADD COLUMN IF NOT EXISTS TicketUsage smallint NULL, ADD COLUMN IF NOT EXISTS TicketPrice float NULL,
  ADD COLUMN IF NOT EXISTS TicketQuantity int NULL, ADD COLUMN IF NOT EXISTS Amount float NULL,
  ADD COLUMN IF NOT EXISTS Difference float NULL, ADD COLUMN IF NOT EXISTS CurrencyAmount float NULL,
  ADD COLUMN IF NOT EXISTS CurrencyCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS RateTax float NULL,
  ADD COLUMN IF NOT EXISTS PriceGroupCompanyCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS PriceGroupCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS ContractCustomerCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS ClientCompanyCode varchar(10) NULL,
  ADD COLUMN IF NOT EXISTS ClientCode varchar(20) NULL, ADD COLUMN IF NOT EXISTS Voucher varchar(50) NULL,
  ADD COLUMN IF NOT EXISTS StartValidityDate timestamp NULL, ADD COLUMN IF NOT EXISTS EndValidityDate timestamp NULL,
  ADD COLUMN IF NOT EXISTS BInvoice smallint NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS BDiscount smallint NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS BMoreInfo smallint NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS IsAlreadyStored smallint NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS SaleMoreInfo (
  SaleOperation_CompanyCode varchar(10) NOT NULL, SaleOperation_CashStateRef varchar(20) NOT NULL,
  SaleOperation_InternalRef float NOT NULL, NumOrder smallint NOT NULL, MoreInfoCode varchar(10) NOT NULL,
  PRIMARY KEY (SaleOperation_CompanyCode, SaleOperation_CashStateRef, SaleOperation_InternalRef, NumOrder, MoreInfoCode)
);
ALTER TABLE SaleMoreInfo ALTER COLUMN SaleOperation_CashStateRef TYPE varchar(20), ALTER COLUMN SaleOperation_InternalRef TYPE float,
  ADD COLUMN IF NOT EXISTS MoreInfoCompanyCode varchar(10) NULL, ADD COLUMN IF NOT EXISTS Info varchar(255) NULL,
  ADD COLUMN IF NOT EXISTS Quantity int NULL;
CREATE TABLE PaymentOperation (
  CompanyCode varchar(10) NOT NULL, CashState_InternalRef varchar(20) NOT NULL, InternalRef float NOT NULL,
  TransactionCode int NULL, OperationDate timestamp NULL, PaymentTypeCode varchar(10) NULL, Amount float NULL,
  Difference float NULL, CurrencyCode varchar(10) NULL, CurrencyAmount float NULL, ContractCustomerCode varchar(10) NULL,
  Voucher varchar(50) NULL,
  PRIMARY KEY (CompanyCode, CashState_InternalRef, InternalRef)
);
CREATE TABLE SaleOperationInvoice (
  SaleOperation_CompanyCode varchar(10) NOT NULL, SaleOperation_CashStateRef varchar(20) NOT NULL,
  SaleOperation_InternalRef float NOT NULL, Invoice_CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL,
  InvoiceType smallint NOT NULL,
  PRIMARY KEY (SaleOperation_CompanyCode, SaleOperation_CashStateRef, SaleOperation_InternalRef, InvoiceType)
);
CREATE TABLE OrderOperation (LIKE SaleOperation INCLUDING DEFAULTS INCLUDING CONSTRAINTS INCLUDING INDEXES);
CREATE TABLE OrderMoreInfo (
  OrderOperation_CompanyCode varchar(10) NOT NULL, OrderOperation_CashStateRef varchar(20) NOT NULL,
  OrderOperation_InternalRef float NOT NULL, NumOrder smallint NOT NULL, MoreInfoCompanyCode varchar(10) NULL,
  MoreInfoCode varchar(10) NOT NULL, Info varchar(255) NULL, Quantity int NULL,
  PRIMARY KEY (OrderOperation_CompanyCode, OrderOperation_CashStateRef, OrderOperation_InternalRef, NumOrder, MoreInfoCode)
);
CREATE TABLE OrderOperationInvoice (
  OrderOperation_CompanyCode varchar(10) NOT NULL, OrderOperation_CashStateRef varchar(20) NOT NULL,
  OrderOperation_InternalRef float NOT NULL, Invoice_CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL,
  InvoiceType smallint NOT NULL,
  PRIMARY KEY (OrderOperation_CompanyCode, OrderOperation_CashStateRef, OrderOperation_InternalRef, InvoiceType)
);
CREATE TABLE InvoicingFilter (
  ContractCustomerCode varchar(10) NOT NULL, SalePriceGroup_CompanyCode varchar(10) NULL, SalePriceGroup_Code varchar(10) NOT NULL,
  TicketCompanyCode varchar(10) NULL, TicketCode varchar(10) NULL, Usage smallint NULL, Voucher varchar(50) NULL,
  SerialNumber varchar(50) NULL, PermissionId varchar(50) NULL
);
