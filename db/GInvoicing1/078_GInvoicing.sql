-- GInvoicing (078): company 1's invoicing database (GInvoicing.ini [Database] GInvoicing + the
-- company code = DSN GInvoicing1): the invoices of the contract customers with their lines, the
-- payments made at the sale and listed on them, their vouchers and rides, the payments and their
-- links to invoices, the adjustment operations and tickets, the extra commissions, the follow-up
-- of the last invoiced date per customer, invoice type and group, and the invoicing settings.
CREATE TABLE Ixnorel (VersionNumber varchar(20) NULL, VersionDate timestamp NULL, Comment varchar(50) NULL);
INSERT INTO Ixnorel (Comment) VALUES ('MAJ GSEV-4822');
CREATE TABLE Config (
  CompanyCode varchar(10) NOT NULL PRIMARY KEY, IInvoiceModel varchar(8) NULL, ICompanyPresentation smallint NULL,
  IContractCustomerPresentation smallint NULL, IDetailPresentation smallint NULL, ITotalsPresentation smallint NULL,
  ITotalsCarryOver smallint NULL, IRollup smallint NULL, IMoreInfo smallint NULL, IInvoiceCode varchar(20) NULL,
  IComment varchar(512) NULL, IPaymentCode varchar(20) NULL, ICreditCode varchar(20) NULL,
  IAccount_CompanyCode varchar(10) NULL, IAccount_Code varchar(10) NULL, NullInvoice smallint NULL,
  TaxCashing smallint NULL, Duplicate varchar(50) NULL, ShowNegativeAmount smallint NULL, BottomMargin smallint NULL,
  MailFrom varchar(255) NULL, MailBody text NULL, Logo bytea NULL, DunningPrinter varchar(256) NULL,
  StoreInvoice smallint NULL, StoreFolder varchar(256) NULL
);
INSERT INTO Config (CompanyCode, IInvoiceModel, ICompanyPresentation, IContractCustomerPresentation, IDetailPresentation,
  ITotalsPresentation, ITotalsCarryOver, IRollup, IMoreInfo, IInvoiceCode, IPaymentCode, ICreditCode, NullInvoice,
  TaxCashing, ShowNegativeAmount, BottomMargin, StoreInvoice)
  VALUES ('1', '', 0, 0, 255, 7, 0, 0, 0, 'FA1000', 'PA1000', 'AV1000', 0, 0, 0, 0, 0);
CREATE TABLE GroupConfig (Group_CompanyCode varchar(10) NOT NULL, Group_Code varchar(10) NOT NULL, InvoiceCode varchar(20) NULL,
  PRIMARY KEY (Group_CompanyCode, Group_Code));
CREATE TABLE PaymentDateCalculation (CompanyCode varchar(10) NOT NULL, InfoListItem_List varchar(10) NOT NULL,
  InfoListItem_Code varchar(30) NOT NULL, NbOfDays smallint NULL, PRIMARY KEY (CompanyCode, InfoListItem_List, InfoListItem_Code));
CREATE TABLE StartPaymentDateCalculation (CompanyCode varchar(10) NOT NULL, InfoListItem_List varchar(10) NOT NULL,
  InfoListItem_Code varchar(30) NOT NULL, StartType smallint NULL, PRIMARY KEY (CompanyCode, InfoListItem_List, InfoListItem_Code));
CREATE TABLE Invoice (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, IType smallint NOT NULL DEFAULT 0, Comment varchar(255) NULL,
  ExternalRef varchar(50) NULL, CreationDate timestamp NULL, StartDate timestamp NULL, EndDate timestamp NULL,
  InvoiceDate timestamp NULL, ValidationDate timestamp NULL, PaymentDate timestamp NULL, IrrecoverableDate timestamp NULL,
  Status smallint NOT NULL DEFAULT 1, Edit smallint NULL, Irrecoverable smallint NULL, CurrencyCode varchar(10) NULL,
  SaveSaleAmount smallint NULL, DetailAmount float NULL, SalePayDetailAmount float NULL, TermPayDetailAmount float NULL,
  InvoiceAmount float NULL, TaxAmount float NULL, SaleAmount float NULL, AdjustmentAmount float NULL,
  InvoiceAmountTotal float NULL, PaymentAmountTotal float NULL, CreditAmount float NULL, CreditAmountRest float NULL,
  PaymentAmountRest float NULL, ContractDiscount float NULL, MoreInfo smallint NULL, InformationAmount float NULL,
  TaxInformationAmount float NULL, ExtraDiscount float NULL, EDComment varchar(255) NULL, PartialPayment float NULL,
  PPComment varchar(255) NULL, DetailPresentation smallint NULL, TotalsPresentation smallint NULL, Rollup smallint NULL,
  Group_CompanyCode varchar(10) NULL, Group_Type varchar(30) NULL, Group_Code varchar(10) NULL,
  ContractCustomer_CompanyCode varchar(10) NULL, ContractCustomer_Code varchar(10) NULL, Report smallint NULL,
  PriceGroup smallint NULL, Adjustment smallint NULL, LimitVoucher smallint NULL, IDateMode smallint NULL,
  BAlreadySent smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE InvoiceDetail (
  CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL, Num int NOT NULL, AccountingDate timestamp NULL,
  OperationDate timestamp NULL, Reference varchar(50) NULL, Label varchar(255) NULL, Quantity float NULL,
  UnitPrice float NULL, TaxRate float NULL, Amount float NULL, Voucher varchar(50) NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL, IDType smallint NULL,
  Adjustment smallint NOT NULL DEFAULT 0,
  PRIMARY KEY (CompanyCode, Invoice_Code, Num)
);
CREATE TABLE SalePaymentDetail (
  CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL, Num int NOT NULL, AccountingDate timestamp NULL,
  OperationDate timestamp NULL, PaymentTypeCode varchar(10) NULL, Label varchar(255) NULL, Amount float NULL,
  Voucher varchar(50) NULL, PRIMARY KEY (CompanyCode, Invoice_Code, Num)
);
CREATE TABLE InformationDetail (
  CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL, IDType smallint NULL, Num int NOT NULL,
  InformationDate timestamp NULL, Reference varchar(50) NULL, Label varchar(255) NULL, Quantity float NULL,
  UnitPrice float NULL, TaxRate float NULL, Amount float NULL, Voucher varchar(50) NULL, Adjustment smallint NULL,
  PRIMARY KEY (CompanyCode, Invoice_Code, Num)
);
CREATE TABLE InvoiceVoucher (
  CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL, ContractCustomer_CompanyCode varchar(10) NULL,
  ContractCustomer_Code varchar(10) NULL, Group_CompanyCode varchar(10) NULL, Group_Code varchar(10) NULL,
  Voucher varchar(50) NOT NULL
);
CREATE TABLE InvoiceRide (
  CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL, InvoiceDetail_Num int NOT NULL,
  RideDate timestamp NULL, SerialNumber varchar(50) NULL, PermissionId varchar(50) NULL
);
CREATE TABLE InvoiceMail (
  CompanyCode varchar(10) NOT NULL, InvoiceCode varchar(20) NOT NULL, ContractCustomerCode varchar(10) NULL,
  ContractCustomerCompanyCode varchar(10) NULL, InvoiceDate timestamp NULL, MailDate timestamp NULL, MailTo varchar(255) NULL
);
CREATE TABLE Payment (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, PType smallint NULL, PaymentDate timestamp NULL,
  Status smallint NULL, PayCurrencyCode varchar(10) NULL, PayAmount float NULL, CurrencyCode varchar(10) NULL,
  Difference float NULL, Amount float NULL, AmountRest float NULL, ExternalRef varchar(50) NULL, Comment varchar(255) NULL,
  ContractCustomer_CompanyCode varchar(10) NULL, ContractCustomer_Code varchar(10) NULL, PaymentType_Code varchar(10) NULL,
  InsertDate timestamp NULL, PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE PaymentInvoice (
  CompanyCode varchar(10) NOT NULL, Invoice_Code varchar(20) NOT NULL, Payment_Code varchar(20) NOT NULL, Amount float NULL,
  PRIMARY KEY (CompanyCode, Invoice_Code, Payment_Code)
);
CREATE TABLE AdjustmentOperation (
  CompanyCode varchar(10) NOT NULL, InternalRef float NOT NULL, ContractCustomerCode varchar(10) NULL,
  GroupCode varchar(10) NULL, AccountingDate timestamp NULL, Reference varchar(50) NULL, Label varchar(255) NULL,
  TaxRate float NULL, Amount float NULL, Voucher varchar(50) NULL, Invoice_CompanyCode varchar(10) NULL,
  Invoice_Code varchar(20) NULL, CurrencyCode varchar(10) NULL, TaxCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE AdjAccount (
  CompanyCode varchar(10) NOT NULL, CType smallint NOT NULL, TaxCode varchar(10) NOT NULL, TicketCode varchar(10) NULL,
  TicketMinUnit smallint NULL, PRIMARY KEY (CompanyCode, CType, TaxCode)
);
CREATE TABLE MoreCommission (
  CompanyCode varchar(10) NOT NULL, InternalRef float NOT NULL, ContractCustomerCode varchar(10) NULL,
  InformationDate timestamp NULL, Reference varchar(50) NULL, Label varchar(255) NULL, TaxRate float NULL,
  Amount float NULL, SaleAmount float NULL, MonthAmount float NULL, DiscountByPeriod float NULL, Adjustment smallint NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE ContractCustomerFollowUp (
  CompanyCode varchar(10) NOT NULL, ContractCustomer_CompanyCode varchar(10) NOT NULL, ContractCustomer_Code varchar(10) NOT NULL,
  IType smallint NOT NULL, LastInvoiceDate timestamp NULL,
  PRIMARY KEY (CompanyCode, ContractCustomer_CompanyCode, ContractCustomer_Code, IType)
);
CREATE TABLE CCFollowUpGroup (
  CCFollowUp_CompanyCode varchar(10) NOT NULL, CCFollowUp_CCCompanyCode varchar(10) NOT NULL, CCFollowUp_CCCode varchar(10) NOT NULL,
  CCFollowUp_IType smallint NOT NULL, Group_CompanyCode varchar(10) NOT NULL, Group_Type varchar(30) NOT NULL,
  Group_Code varchar(10) NOT NULL, LastInvoiceDate timestamp NULL,
  PRIMARY KEY (CCFollowUp_CompanyCode, CCFollowUp_CCCompanyCode, CCFollowUp_CCCode, CCFollowUp_IType, Group_CompanyCode, Group_Type, Group_Code)
);
