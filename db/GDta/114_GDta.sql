-- GDta (in GGCLient, 114): the back office's web order database (DSN GDta): the orders, and the
-- partners and contracts that give the cash desk, cashier and cash-desk model they are sold
-- under. "order" is the [Order] table of the SQL Server queries.
CREATE TABLE "order" (
  Partner_CompanyCode varchar(10) NULL, Partner_Code varchar(10) NULL, Contract_CompanyCode varchar(10) NULL,
  Contract_Code varchar(10) NULL, InternalRef varchar(20) NULL, Contact_CompanyCode varchar(10) NULL,
  Contact_ContactID varchar(50) NULL, TicketSellerID varchar(20) NULL, TicketSellerName varchar(50) NULL,
  OrderDate timestamp NULL, AccountingDate timestamp NULL, InsertDate timestamp NULL,
  PaymentTransactionCode varchar(50) NULL, VoucherNumber varchar(50) NULL, OrderID varchar(50) NOT NULL,
  CanceledOrderId varchar(50) NULL, ConfirmationNumber varchar(50) NULL, DeliveryMode smallint NOT NULL DEFAULT 0,
  PRIMARY KEY (OrderID)
);
CREATE TABLE Partner (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, CashDeskCode varchar(10) NULL, UserCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, CashDeskModelCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
