-- GUIInvoicing (086): the program's work database (GUIInvoicing.ini [Database] GUIInvoicing): the
-- tables its reports are filled into before Crystal prints them (contract follow-up and its
-- detail, control detail, customer accounts and their detail).
CREATE TABLE ContractFollowUp (ContractCustomerCode varchar(20) NULL, ContractCustomerLabel varchar(100) NULL,
  TurnOver float NULL, SaleAmount float NULL, TermAmount float NULL, InvoiceAmount float NULL, InvoiceAmountEURO float NULL);
CREATE TABLE ContractFollowUpDetail (ContractCustomer varchar(150) NULL, AccountingDate timestamp NULL, DateRev varchar(20) NULL,
  Quantity float NULL, Group_Code varchar(20) NULL, Amount float NULL, AmountInvoice float NULL);
CREATE TABLE ControlDetail (GroupCode varchar(20) NULL, ContractCustomerCode varchar(20) NULL, ContractCustomerName varchar(100) NULL,
  Voucher varchar(50) NULL, UserCode varchar(20) NULL, CashDeskCode varchar(20) NULL, CashDeskModelCode varchar(20) NULL,
  TicketCode varchar(20) NULL, TicketUsage smallint NULL, TicketLabel varchar(100) NULL, PriceGroupCode varchar(20) NULL,
  UnitPrice float NULL, Quantity float NULL, Amount float NULL, TermAmount float NULL, SaleAmount float NULL, OperationType smallint NULL);
CREATE TABLE CustomerAccount (ContractCustomerCode varchar(20) NULL, ContractCustomerName varchar(100) NULL, InvoiceAmount float NULL,
  PaymentAmount float NULL, CreditAmount float NULL, Balance float NULL, Guarantee float NULL, SaleAmount float NULL);
CREATE TABLE CustomerAccountDetail (ContractCustomerCode varchar(20) NULL, ContractCustomerName varchar(100) NULL,
  OperationDate timestamp NULL, OperationCode varchar(20) NULL, OperationType smallint NULL, Amount float NULL,
  PaymentAmountRest float NULL, SaleAmount float NULL, Comment varchar(255) NULL, Credit float NULL, ExternalRef varchar(50) NULL,
  Section smallint NULL);
