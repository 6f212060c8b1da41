-- GData (036): the suite's general tables, as GData's records read and write them (one column per
-- property of the record, same name). Flags are smallint (1/0), amounts float8.

-- The configuration record (GMConfig, GD.GDConfig): one row.
CREATE TABLE Config (
  MainCurrency_CompanyCode varchar(10) NULL, MainCurrency_Code varchar(10) NULL,
  TermPayment_CompanyCode varchar(10) NULL, TermPayment_Code varchar(10) NULL,
  CashPayment_CompanyCode varchar(10) NULL, CashPayment_Code varchar(10) NULL,
  UseControlTicketNumber smallint NULL, NewFontsCodingUnit smallint NULL,
  StartDate timestamp NULL, EndDate timestamp NULL,
  BlockingReason_CompanyCode varchar(10) NULL, BlockingReason_Code varchar(10) NULL,
  SaleProfileWithInventory smallint NULL,
  EndValidityList_CompanyCode varchar(10) NULL, EndValidityList_Code varchar(10) NULL
);

CREATE TABLE Company (
  Code varchar(10) NOT NULL PRIMARY KEY, Name varchar(50) NULL,
  Address1 varchar(50) NULL, Address2 varchar(50) NULL, Address3 varchar(50) NULL, PostCode varchar(10) NULL,
  Town varchar(50) NULL, Country varchar(50) NULL, TelephonNumber varchar(20) NULL, FaxNumber varchar(20) NULL,
  Mail varchar(100) NULL, ExternRef varchar(50) NULL, Capital varchar(50) NULL, ActivityCode varchar(20) NULL,
  LegalStatus varchar(50) NULL, TaxID varchar(30) NULL, UseTax smallint NULL, WithDongle smallint NULL,
  TermBookInfo_Code varchar(10) NULL, PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL,
  B2BOrderBy smallint NULL, MailServerName varchar(100) NULL, MailServerPort int NULL, MailServerLogin varchar(100) NULL,
  MailServerPwd varchar(100) NULL, MailSSL smallint NULL, AutomaticMoreInfoCancel smallint NULL,
  ConfigCompanyCode varchar(10) NULL, Profile_Code varchar(20) NULL
);

-- Admin: the cashier administers the company; InvoiceMailAlert: GCashier.EMailAdvertType flags.
CREATE TABLE Cashier (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Name varchar(50) NULL, Surname varchar(50) NULL,
  Password varchar(50) NULL, Mail varchar(100) NULL, Profile_Code varchar(20) NULL, Admin smallint NULL,
  InvoiceMailAlert int NULL,
  PRIMARY KEY (CompanyCode, Code)
);

-- LockKey: the machine key of the computer the cash desk is installed on (GB.GetLockKey).
CREATE TABLE CashDesk (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, LockKey varchar(50) NULL,
  CashDeskModel_Code varchar(10) NULL, CashDeskType_Code varchar(10) NULL, IsCentral smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE CashDeskModel (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, ExternalRef varchar(100) NULL,
  Geographic smallint NULL, LockContractCustomer smallint NULL, Valid smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- Company_Code '*': every company.
CREATE TABLE CashDeskModelCompany (
  CashDeskModel_CompanyCode varchar(10) NOT NULL, CashDeskModel_Code varchar(10) NOT NULL, Company_Code varchar(10) NOT NULL,
  PRIMARY KEY (CashDeskModel_CompanyCode, CashDeskModel_Code, Company_Code)
);
CREATE TABLE CashDeskModelPriceGroup (
  CashDeskModel_CompanyCode varchar(10) NOT NULL, CashDeskModel_Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  PRIMARY KEY (CashDeskModel_CompanyCode, CashDeskModel_Code, PriceGroup_CompanyCode, PriceGroup_Code)
);
-- Descriptor: GDeclaration.EDatabaseDescriptor.
CREATE TABLE SiteProfileItem (
  CashDesk_CompanyCode varchar(10) NOT NULL, CashDesk_Code varchar(10) NOT NULL, Descriptor int NOT NULL,
  Enabled smallint NULL, ServerName varchar(100) NULL,
  PRIMARY KEY (CashDesk_CompanyCode, CashDesk_Code, Descriptor)
);

-- Format: .NET number format; BusinessRoundRule: GBasic ERoundDoubleMode; CurrencyType: ECurrencyType;
-- ExchangeRate: the value of one unit in the main currency.
CREATE TABLE TCurrency (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, CodeAlpha varchar(10) NULL,
  CodeIso varchar(3) NULL, Format varchar(30) NULL, SymbolFirst smallint NULL, WithBlank smallint NULL,
  CurrencyPrecision float8 NULL, BusinessRound float8 NULL, BusinessRoundRule smallint NULL, CurrencyType smallint NULL,
  ExchangeRate float8 NULL, PrincipalCurrency smallint NULL, SecondCurrency smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE PaymentType (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, DisplayOrder int NULL,
  DefaultCurrency varchar(10) NULL, PrincipalCurrency smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Account (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, Num varchar(50) NULL, BankBIC varchar(20) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Tax (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- Rate in percent from StartDate on.
CREATE TABLE TaxPeriod (
  CompanyCode varchar(10) NOT NULL, Tax_Code varchar(10) NOT NULL, StartDate timestamp NOT NULL, Rate float8 NULL,
  PRIMARY KEY (CompanyCode, Tax_Code, StartDate)
);

-- Type: ECalendarType; PeriodType_Code: the type of the dates no period covers.
CREATE TABLE Calendar (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Type int NOT NULL, Label varchar(50) NULL,
  PeriodType_Code varchar(10) NULL, ExternalRef varchar(100) NULL,
  PRIMARY KEY (CompanyCode, Code, Type)
);
CREATE TABLE PeriodType (
  CompanyCode varchar(10) NOT NULL, Calendar_Code varchar(10) NOT NULL, Calendar_Type int NOT NULL, Code varchar(10) NOT NULL,
  Label varchar(50) NULL, ExternalRef varchar(100) NULL,
  PRIMARY KEY (CompanyCode, Calendar_Code, Calendar_Type, Code)
);
CREATE TABLE Period (
  CompanyCode varchar(10) NOT NULL, Calendar_Code varchar(10) NOT NULL, Calendar_Type int NOT NULL,
  StartDate timestamp NOT NULL, EndDate timestamp NOT NULL, PeriodType_Code varchar(10) NULL
);

-- GroupType_Code: GD.GetGroupTypeCode.
CREATE TABLE TGroup (
  CompanyCode varchar(10) NOT NULL, GroupType_Code varchar(30) NOT NULL, Code varchar(10) NOT NULL,
  Label varchar(50) NULL, ExternalRef varchar(100) NULL,
  PRIMARY KEY (CompanyCode, GroupType_Code, Code)
);
-- A ticket is sold for MinUnit to MaxUnit units of its unit; Type: GDeclaration.ETicketType.
CREATE TABLE Ticket (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, MinUnit smallint NOT NULL, MaxUnit smallint NULL,
  Label varchar(50) NULL, Type smallint NULL, Unit_CompanyCode varchar(10) NULL, Unit_Code varchar(10) NULL,
  CustomerType_CompanyCode varchar(10) NULL, CustomerType_Code varchar(10) NULL,
  ProductType_CompanyCode varchar(10) NULL, ProductType_Code varchar(10) NULL,
  Tax_CompanyCode varchar(10) NULL, TaxCode varchar(10) NULL, ExternalRef varchar(100) NULL, DepositAllowed smallint NULL,
  RefundTicket_Code varchar(10) NULL, ReloadGroupTicket_Code varchar(10) NULL, InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, Code, MinUnit)
);
CREATE TABLE GroupTicket (
  CompanyCode varchar(10) NULL, Group_CompanyCode varchar(10) NOT NULL, Group_Type varchar(30) NOT NULL, Group_Code varchar(10) NOT NULL,
  Ticket_CompanyCode varchar(10) NOT NULL, Ticket_Code varchar(10) NOT NULL, Ticket_MinUnit smallint NOT NULL,
  PRIMARY KEY (Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit)
);
-- Type: GDeclaration.EPriceGroupType.
CREATE TABLE PriceGroup (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, Type smallint NULL,
  Group_CompanyCode varchar(10) NULL, Group_Type varchar(30) NULL, Group_Code varchar(10) NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Code varchar(10) NULL, Calendar_Type int NULL,
  ExternalRef varchar(100) NULL, Loyalty smallint NULL, Sale smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- Price: the price of the ticket's MinUnit units; MoreUnitPrice: each unit above.
CREATE TABLE Price (
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  Ticket_CompanyCode varchar(10) NOT NULL, Ticket_Code varchar(10) NOT NULL, Ticket_MinUnit smallint NOT NULL,
  Calendar_CompanyCode varchar(10) NOT NULL, Calendar_Code varchar(10) NOT NULL, Calendar_Type int NOT NULL,
  PeriodType_Code varchar(10) NOT NULL, Currency_CompanyCode varchar(10) NOT NULL, Currency_Code varchar(10) NOT NULL,
  Price float8 NULL, MoreUnitPrice float8 NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar_CompanyCode,
    Calendar_Code, Calendar_Type, PeriodType_Code, Currency_CompanyCode, Currency_Code)
);
-- The tickets sold with a ticket in a price group (GTicket.FindFirstLinkTicketInPG).
CREATE TABLE LinkTicket (
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  Ticket_CompanyCode varchar(10) NOT NULL, Ticket_Code varchar(10) NOT NULL, Ticket_MinUnit smallint NOT NULL,
  LinkTicket_CompanyCode varchar(10) NOT NULL, LinkTicket_Code varchar(10) NOT NULL, LinkTicket_MinUnit smallint NOT NULL,
  LinkType int NULL, TicketPrice float8 NULL, LinkPrice float8 NULL, Amount float8 NULL,
  ReservationSalesTerminalNumber int NULL, OnlyDepotAllowed smallint NULL, IsHidden smallint NULL
);
-- Filled by GD.ExtractAllTicket: one row per ticket and usage.
CREATE TABLE TmpAllTicket (
  Ticket_CompanyCode varchar(10) NOT NULL, Ticket_Code varchar(10) NOT NULL, Ticket_MinUnit smallint NOT NULL,
  Ticket_Usage smallint NOT NULL, Ticket_Label varchar(50) NULL
);
-- RefUnit: GDeclaration.ERefUnit.
CREATE TABLE Unit (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, RefUnit smallint NULL, NumberOfRefUnit float8 NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Validity (
  Unit_CompanyCode varchar(10) NOT NULL, Unit_Code varchar(10) NOT NULL, Usage smallint NOT NULL, Label varchar(50) NULL,
  PRIMARY KEY (Unit_CompanyCode, Unit_Code, Usage)
);
CREATE TABLE CustomerType (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ProductType (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, PRIMARY KEY (CompanyCode, Code)
);

CREATE TABLE InfoList (
  CompanyCode varchar(10) NOT NULL, Code varchar(30) NOT NULL, Label varchar(50) NULL, PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE InfoListItem (
  CompanyCode varchar(10) NOT NULL, InfoList_Code varchar(30) NOT NULL, Code varchar(30) NOT NULL, Label varchar(100) NULL,
  ExternalRef varchar(100) NULL, DisplayOrder int NULL,
  PRIMARY KEY (CompanyCode, InfoList_Code, Code)
);
-- MIType: GDeclaration.EMoreInfoType.
CREATE TABLE MoreInfo (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, MIType smallint NULL,
  InfoList_CompanyCode varchar(10) NULL, InfoListCode varchar(30) NULL, ExternalRef varchar(100) NULL,
  PRIMARY KEY (CompanyCode, Code)
);

-- ContractType: GDeclaration.EContractCUType.
CREATE TABLE ContractCustomer (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Name varchar(50) NULL, CustomerType varchar(10) NULL,
  ContractType int NULL, Contract_CompanyCode varchar(10) NULL, Contract_Code varchar(10) NULL,
  Address1 varchar(50) NULL, Address2 varchar(50) NULL, Address3 varchar(50) NULL, PostCode varchar(10) NULL,
  Town varchar(50) NULL, Country varchar(50) NULL, Nationality varchar(50) NULL, TelephonNumber varchar(20) NULL,
  FaxNumber varchar(20) NULL, Mail varchar(100) NULL, ContactName varchar(50) NULL, ContactSurName varchar(50) NULL,
  BAddress1 varchar(50) NULL, BAddress2 varchar(50) NULL, BAddress3 varchar(50) NULL, BPostCode varchar(10) NULL,
  BTown varchar(50) NULL, BCountry varchar(50) NULL, BContactName varchar(50) NULL, BMail varchar(100) NULL,
  ExternalRef varchar(100) NULL, ExternRef varchar(50) NULL, ActivityCode varchar(20) NULL, LegalStatus varchar(50) NULL,
  TaxID varchar(30) NULL, AccountCompanyCode varchar(10) NULL, AccountCode varchar(10) NULL, Group_Code varchar(10) NULL,
  InvoicingWithGroup smallint NULL, OrderEntry smallint NULL, NumberOfVoucher smallint NULL,
  DateOfPayment varchar(30) NULL, DateOfPaymentType varchar(30) NULL, BillingPeriod varchar(30) NULL,
  DefaultPayment_CompanyCode varchar(10) NULL, DefaultPayment varchar(10) NULL,
  DunningDate_CompanyCode varchar(10) NULL, DunningDate_Code varchar(30) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ContractCustomerGroup (
  CompanyCode varchar(10) NOT NULL, ContractCustomer_Code varchar(10) NOT NULL, Group_Code varchar(10) NOT NULL,
  PRIMARY KEY (CompanyCode, ContractCustomer_Code, Group_Code)
);
-- The standard contracts (GData.GContract).
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Code varchar(10) NULL, Calendar_Type int NULL,
  Group_CompanyCode varchar(10) NULL, Group_Type varchar(30) NULL, Group_Code varchar(10) NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PrivilegedPriceGroup varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ContractPriceGroup (
  CompanyCode varchar(10) NOT NULL, Contract_Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL,
  PRIMARY KEY (CompanyCode, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code)
);

-- Supports, where they are printed and read, and how (SupportType, CoderFamily: the device layer's).
CREATE TABLE Support (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, ExternalRef varchar(100) NULL,
  Ticket_CompanyCode varchar(10) NULL, Ticket_Code varchar(10) NULL, Ticket_MinUnit smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE PrintingFormat (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL, XDim int NULL, YDim int NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE PrintSupport (
  CompanyCode varchar(10) NOT NULL, Support_Code varchar(10) NOT NULL, SupportType int NOT NULL,
  PrinterCode varchar(20) NULL, PrinterSource varchar(20) NULL
);
CREATE TABLE ViewSupport (
  CompanyCode varchar(10) NOT NULL, Support_Code varchar(10) NOT NULL, ReaderCode varchar(20) NULL, ReaderSource varchar(20) NULL
);
CREATE TABLE PrintParameters (
  Support_CompanyCode varchar(10) NOT NULL, Support_Code varchar(10) NOT NULL, CoderFamily int NOT NULL,
  CashDesk_CompanyCode varchar(10) NOT NULL, CashDesk_Code varchar(10) NOT NULL,
  UseMetamorphosis smallint NULL, IsThermoRewrite smallint NULL, EraseLength int NULL, EraseTime int NULL,
  FastEraseTime int NULL, HeatingTime int NULL
);

-- A site's start rows: one company, its currency and configuration, and its administrator cashier
-- (ADMIN, password ADMIN) with the rights the programs' logins ask for.
INSERT INTO Company (Code, Name, UseTax, WithDongle) VALUES ('1', 'Société', 1, 1);
INSERT INTO TCurrency (CompanyCode, Code, Label, CodeAlpha, CodeIso, Format, SymbolFirst, WithBlank, CurrencyPrecision,
  BusinessRound, BusinessRoundRule, CurrencyType, ExchangeRate, PrincipalCurrency, SecondCurrency)
  VALUES ('1', 'EUR', 'Euro', '€', 'EUR', '#,##0.00', 0, 1, 0.01, 0.01, 0, 1, 1, 1, 0);
-- The current season (data/INI/GSeason.ini): from the setup's day to the same day one year on,
-- as the installer dates a new site's season.
INSERT INTO Config (MainCurrency_CompanyCode, MainCurrency_Code, UseControlTicketNumber, NewFontsCodingUnit, SaleProfileWithInventory, StartDate, EndDate)
  VALUES ('1', 'EUR', 0, 0, 0, current_date, current_date + interval '1 year');
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SArticle', NULL, 'Articles', 0), ('SElectronicPay', NULL, 'Cartes', 0),
  ('SRental', NULL, 'Location', 0), ('SFacturation', NULL, 'Facturation', 0);
INSERT INTO Profile (CompanyCode, Code, Label) VALUES ('1', 'ADMIN', 'Administrateur');
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SArticle'), ('1', 'ADMIN', 'SElectronicPay'), ('1', 'ADMIN', 'SRental'), ('1', 'ADMIN', 'SFacturation');
INSERT INTO Cashier (CompanyCode, Code, Name, Surname, Password, Profile_Code, Admin)
  VALUES ('1', 'ADMIN', 'Administrateur', '', 'ADMIN', 'ADMIN', 1);
