-- GReportClient.mdb, 080_GReportClient's local work database (found from the GReportClient DSN's
-- DBQ): the report tables its GMR* writers fill and the Crystal reports read. MailingClient is
-- created at run time (CreateMailingClientTable). Valid: the badge state of a sale (GDeclaration.EValidState);
-- OrderPaymentType: the payment type's display order.
-- TMP_Periods, written by GGlobal.vb
CREATE TABLE TMP_Periods (
  StartDate DATETIME NULL,
  EndDate DATETIME NULL,
  Label VARCHAR(64) NULL
);
-- TMP_ReportFilter, written by GGlobal.vb
CREATE TABLE TMP_ReportFilter (
  FName VARCHAR(64) NULL,
  FValue VARCHAR(200) NULL
);
-- Client, written by GMRClient.vb
CREATE TABLE Client (
  CompanyCode VARCHAR(5) NULL,
  Code VARCHAR(64) NULL,
  Name VARCHAR(64) NULL,
  Surname VARCHAR(64) NULL,
  Address1 VARCHAR(64) NULL,
  Address2 VARCHAR(64) NULL,
  Address3 VARCHAR(64) NULL,
  Address4 VARCHAR(64) NULL,
  PostCode VARCHAR(64) NULL,
  Town VARCHAR(64) NULL,
  ContractCustomer_Code VARCHAR(64) NULL,
  ContractCustomer_CompanyCode VARCHAR(5) NULL,
  ClientType VARCHAR(64) NULL,
  Country_ListCode VARCHAR(64) NULL,
  CExternalRef VARCHAR(64) NULL,
  NPAI BIT NULL
);
-- Family, written by GMRClient.vb
CREATE TABLE Family (
  CompanyCode VARCHAR(5) NULL,
  Code VARCHAR(64) NULL,
  Label VARCHAR(64) NULL,
  FamilyType_ListCode VARCHAR(64) NULL,
  FExternalRef VARCHAR(64) NULL,
  Mailing BIT NULL,
  Member_CompanyCode VARCHAR(5) NULL,
  FamilyChef BIT NULL,
  FamilyLink_ListCode VARCHAR(64) NULL
);
-- ClientFollowup, written by GMRClientFollowup.vb
CREATE TABLE ClientFollowup (
  CompanyCode VARCHAR(5) NULL,
  Code VARCHAR(64) NULL,
  ClientCode VARCHAR(64) NULL,
  ClientName VARCHAR(64) NULL,
  ODate DATETIME NULL,
  Amount DOUBLE NULL,
  Comment VARCHAR(255) NULL,
  ExternalRef VARCHAR(64) NULL,
  Status INTEGER NULL,
  OType INTEGER NULL
);
-- MileHisto, written by GMRMileHisto.vb
CREATE TABLE MileHisto (
  CompanyCode VARCHAR(5) NULL,
  Ticket VARCHAR(64) NULL,
  PriceGroupCode VARCHAR(64) NULL,
  Label VARCHAR(64) NULL,
  Quantity INTEGER NULL,
  Price DOUBLE NULL,
  EuroPrice DOUBLE NULL,
  Amount DOUBLE NULL,
  EuroAmount DOUBLE NULL,
  Valid INTEGER NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL,
  Col5 VARCHAR(64) NULL,
  Col6 VARCHAR(64) NULL,
  PeriodStartDate DATETIME NULL,
  PeriodEndDate DATETIME NULL,
  PeriodLabel VARCHAR(64) NULL,
  MilesQuantity INTEGER NULL
);
-- OrderHisto, written by GMROrderHisto.vb
CREATE TABLE OrderHisto (
  CompanyCode VARCHAR(5) NULL,
  OrderCode VARCHAR(64) NULL,
  Status INTEGER NULL,
  Ticket VARCHAR(64) NULL,
  PriceGroupCode VARCHAR(64) NULL,
  Label VARCHAR(64) NULL,
  Quantity INTEGER NULL,
  Price DOUBLE NULL,
  EuroPrice DOUBLE NULL,
  Amount DOUBLE NULL,
  EuroAmount DOUBLE NULL,
  Valid BIT NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL,
  Col5 VARCHAR(64) NULL,
  Col6 VARCHAR(64) NULL,
  PeriodStartDate DATETIME NULL,
  PeriodEndDate DATETIME NULL,
  PeriodLabel VARCHAR(64) NULL
);
-- OrderList, written by GMROrderList.vb
CREATE TABLE OrderList (
  CompanyCode VARCHAR(5) NULL,
  OrderCode VARCHAR(64) NULL,
  OrderDate DATETIME NULL,
  ClientCode VARCHAR(64) NULL,
  ClientName VARCHAR(64) NULL,
  StatusLabel VARCHAR(64) NULL,
  SourceLabel VARCHAR(64) NULL,
  SaleDate DATETIME NULL,
  CashdeskModelCode VARCHAR(64) NULL,
  CashdeskModelLabel VARCHAR(64) NULL,
  CashdeskCode VARCHAR(64) NULL,
  CashdeskLabel VARCHAR(64) NULL,
  SendToHome BIT NULL,
  Address1 VARCHAR(64) NULL,
  Address2 VARCHAR(64) NULL,
  Address3 VARCHAR(64) NULL,
  PostCode VARCHAR(64) NULL,
  Town VARCHAR(64) NULL,
  CountryLabel VARCHAR(64) NULL,
  EditionDate DATETIME NULL,
  InsertDate DATETIME NULL,
  CancelDate DATETIME NULL,
  CancelReasonLabel VARCHAR(64) NULL,
  ExternalRef VARCHAR(64) NULL,
  Comment VARCHAR(255) NULL,
  Amount DOUBLE NULL
);
-- SOOrderList, written by GMROrderList.vb
CREATE TABLE SOOrderList (
  CompanyCode VARCHAR(5) NULL,
  InternalRef VARCHAR(64) NULL,
  OrderCode VARCHAR(64) NULL,
  TicketCode VARCHAR(64) NULL,
  TicketLabel VARCHAR(64) NULL,
  Quantity INTEGER NULL,
  TicketPrice DOUBLE NULL,
  Amount DOUBLE NULL,
  TaxRate DOUBLE NULL,
  PriceGroupCode VARCHAR(64) NULL,
  StartValidityDate DATETIME NULL
);
-- PaymentHisto, written by GMRPaymentHisto.vb
CREATE TABLE PaymentHisto (
  PaymentTypeCode VARCHAR(64) NULL,
  Label VARCHAR(64) NULL,
  OrderPaymentType INTEGER NULL,
  NbOperation INTEGER NULL,
  Amount DOUBLE NULL,
  EuroAmount DOUBLE NULL,
  Difference DOUBLE NULL,
  OperationDate DATETIME NULL,
  CurrencyAmount DOUBLE NULL,
  CurrencyFormat VARCHAR(64) NULL,
  CurrencyCodeAlpha VARCHAR(64) NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL,
  Col5 VARCHAR(64) NULL,
  Col6 VARCHAR(64) NULL,
  PeriodStartDate DATETIME NULL,
  PeriodEndDate DATETIME NULL,
  PeriodLabel VARCHAR(64) NULL
);
-- PaymentOrderHisto, written by GMRPaymentOrderHisto.vb
CREATE TABLE PaymentOrderHisto (
  CompanyCode VARCHAR(5) NULL,
  PaymentOrderCode VARCHAR(64) NULL,
  Status INTEGER NULL,
  PaymentDate DATETIME NULL,
  PaymentTypeCode VARCHAR(64) NULL,
  Label VARCHAR(64) NULL,
  OrderPaymentType INTEGER NULL,
  NbOperation INTEGER NULL,
  Amount DOUBLE NULL,
  EuroAmount DOUBLE NULL,
  Difference DOUBLE NULL,
  EndValidityDate DATETIME NULL,
  EncashDate DATETIME NULL,
  CurrencyAmount DOUBLE NULL,
  CurrencyFormat VARCHAR(64) NULL,
  CurrencyCodeAlpha VARCHAR(64) NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL,
  Col5 VARCHAR(64) NULL,
  Col6 VARCHAR(64) NULL,
  PeriodStartDate DATETIME NULL,
  PeriodEndDate DATETIME NULL,
  PeriodLabel VARCHAR(64) NULL
);
-- PaymentOrderList, written by GMRPaymentOrderList.vb
CREATE TABLE PaymentOrderList (
  CompanyCode VARCHAR(5) NULL,
  PaymentCode VARCHAR(64) NULL,
  PaymentDate DATETIME NULL,
  ClientCode VARCHAR(64) NULL,
  ClientName VARCHAR(64) NULL,
  PaymentType VARCHAR(64) NULL,
  MainCurrency VARCHAR(64) NULL,
  Amount DOUBLE NULL,
  CurrencyLabel VARCHAR(64) NULL,
  CurrencyAmount DOUBLE NULL,
  EndValidityDate DATETIME NULL,
  InsertDate DATETIME NULL,
  EncashDate DATETIME NULL,
  CancelDate DATETIME NULL,
  CancelReasonLabel VARCHAR(64) NULL,
  ExternalRef VARCHAR(64) NULL,
  Comment VARCHAR(255) NULL
);
-- SaleHisto, written by GMRSaleHisto.vb
CREATE TABLE SaleHisto (
  CompanyCode VARCHAR(5) NULL,
  Ticket VARCHAR(64) NULL,
  PriceGroupCode VARCHAR(64) NULL,
  Label VARCHAR(64) NULL,
  Quantity INTEGER NULL,
  Price DOUBLE NULL,
  EuroPrice DOUBLE NULL,
  Amount DOUBLE NULL,
  EuroAmount DOUBLE NULL,
  Valid INTEGER NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL,
  Col5 VARCHAR(64) NULL,
  Col6 VARCHAR(64) NULL,
  PeriodStartDate DATETIME NULL,
  PeriodEndDate DATETIME NULL,
  PeriodLabel VARCHAR(64) NULL
);
