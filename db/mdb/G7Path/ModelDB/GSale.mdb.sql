-- GSale.mdb, the model of a cash state file: 115_GSale copies it to GPath\DB\<company>\ for each
-- new cash state (one cashier's shift at a cash desk) and writes its operations into it.
CREATE TABLE SCashState (
  CompanyCode VARCHAR(5) NOT NULL,
  InternalRef VARCHAR(20) NOT NULL,
  UserCode VARCHAR(10) NULL,
  CashDeskModelCode VARCHAR(10) NULL,
  CashDeskCode VARCHAR(10) NULL,
  PositionNumber INTEGER NULL,
  AccountingDate DATETIME NULL,
  OpenDate DATETIME NULL,
  CloseDate DATETIME NULL,
  Status SMALLINT NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE SOperation (
  InternalRef DOUBLE NOT NULL,
  TransactionCode INTEGER NULL,
  OperationType SMALLINT NULL,
  MainInternalRef DOUBLE NULL,
  CompanyCode VARCHAR(5) NULL,
  OperationDate DATETIME NULL,
  Label VARCHAR(255) NULL,
  Amountlabel VARCHAR(50) NULL,
  TicketCompanyCode VARCHAR(5) NULL,
  TicketCode VARCHAR(10) NULL,
  TicketMinUnit SMALLINT NULL,
  Usage SMALLINT NULL,
  TicketLabel VARCHAR(100) NULL,
  TicketPrice DOUBLE NULL,
  CurrencyTicketPrice DOUBLE NULL,
  Quantity INTEGER NULL,
  LinkQuantity INTEGER NULL,
  Amount DOUBLE NULL,
  CurrencyAmount DOUBLE NULL,
  CurrencyCode VARCHAR(10) NULL,
  MainCurrencyCode VARCHAR(10) NULL,
  TaxRate DOUBLE NULL,
  PriceGroupCode VARCHAR(10) NULL,
  ContractCustomerCode VARCHAR(10) NULL,
  ClientCompanyCode VARCHAR(5) NULL,
  ClientCode VARCHAR(20) NULL,
  PaymentTypeCode VARCHAR(10) NULL,
  Voucher VARCHAR(50) NULL,
  StartValidityDate DATETIME NULL,
  EndValidityDate DATETIME NULL,
  NumFirstTicket INTEGER NULL,
  NumControlTicket INTEGER NULL,
  Deposit SMALLINT NULL,
  IsAlreadyStored SMALLINT NOT NULL DEFAULT 0,
  PRIMARY KEY (InternalRef)
);
CREATE TABLE SSaleMoreInfo (
  Operation_InternalRef DOUBLE NOT NULL,
  CompanyCode VARCHAR(5) NULL,
  Code VARCHAR(10) NOT NULL,
  NumOrder SMALLINT NOT NULL,
  Info VARCHAR(255) NULL,
  Quantity INTEGER NULL,
  Store SMALLINT NULL
);
CREATE TABLE SSaleSupport (
  Operation_InternalRef DOUBLE NOT NULL,
  NumOrder SMALLINT NOT NULL,
  PaperSource INTEGER NULL,
  PRIMARY KEY (Operation_InternalRef, NumOrder)
);
