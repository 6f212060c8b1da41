-- GGCLient (114): the client database (DSN GGClient): the customers, their cards, miles and web
-- logins, the companies' customer settings, the code translations for the back office (DTA),
-- and the customer orders being taken with their lines (SO...) and cashed payments.
CREATE TABLE Client (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, Name varchar(50) NULL, SurName varchar(50) NULL,
  Address1 varchar(50) NULL, Address2 varchar(50) NULL, Address3 varchar(50) NULL, Address4 varchar(50) NULL,
  PostCode varchar(10) NULL, Town varchar(50) NULL, Country_ListCode varchar(10) NULL, Nationality_ListCode varchar(10) NULL,
  Heading_ListCode varchar(10) NULL, Identity_ListCode varchar(10) NULL, BirthDate timestamp NULL, Sex varchar(1) NULL,
  Mail varchar(100) NULL, TelephonNumber varchar(30) NULL, FaxNumber varchar(30) NULL, MobilNumber varchar(30) NULL,
  Comment varchar(255) NULL, NPAI smallint NULL, Mailing smallint NULL, CommercialMailing smallint NULL,
  ThirdPartMailing smallint NULL, CExternalRef varchar(50) NULL, ContractCustomer_Code varchar(10) NULL,
  ClientType varchar(10) NULL, CardQuantity smallint NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE BadgeHisto (
  CompanyCode varchar(10) NOT NULL, NumBadge varchar(50) NOT NULL, Client_Code varchar(20) NULL,
  CardSystemCode int NULL, CardType int NULL, ContractCode varchar(10) NULL, CreationDate timestamp NULL,
  DeliveryDate timestamp NULL, EndValidityDate timestamp NULL, Favourite smallint NULL, Manual smallint NULL,
  UnpaidCard smallint NULL, Valid smallint NULL,
  PRIMARY KEY (CompanyCode, NumBadge)
);
CREATE TABLE MileHisto (
  CompanyCode varchar(10) NOT NULL, ClientCode varchar(20) NOT NULL, CashDeskCompanyCode varchar(10) NULL,
  CashDeskCode varchar(10) NULL, InsertDate timestamp NULL, OperationDate timestamp NULL, Label varchar(100) NULL,
  OperationType smallint NULL, Quantity int NULL
);
CREATE TABLE WebLogin (
  Tenant varchar(50) NOT NULL, UserName varchar(50) NOT NULL, Password varchar(50) NULL,
  CashDeskNumber varchar(10) NULL, DefaultContractCode varchar(10) NULL,
  PRIMARY KEY (Tenant, UserName)
);
CREATE TABLE ClientConfig (
  CompanyCode varchar(10) NOT NULL, CardQuantity smallint NULL, CardSystemCode int NULL,
  InfoListCountry varchar(10) NULL, ILCountry_CompanyCode varchar(10) NULL,
  InfoListNationality varchar(10) NULL, ILNationality_CompanyCode varchar(10) NULL,
  InfoListHeading varchar(10) NULL, ILHeading_CompanyCode varchar(10) NULL,
  InfoListIdentity varchar(10) NULL, ILIdentity_CompanyCode varchar(10) NULL,
  OrderStatusList varchar(10) NULL, OrderSourceList varchar(10) NULL, OrderCancelReasonList varchar(10) NULL,
  PRIMARY KEY (CompanyCode)
);
CREATE TABLE DTATranslater (
  CompanyCode varchar(10) NOT NULL, InfoList_Code varchar(10) NOT NULL, Code varchar(10) NOT NULL, DCode varchar(50) NULL,
  PRIMARY KEY (CompanyCode, InfoList_Code, Code)
);
CREATE TABLE FlexTranslater (
  TranslaterType varchar(10) NOT NULL, DCode varchar(50) NOT NULL, FCode varchar(10) NULL,
  PRIMARY KEY (TranslaterType, DCode)
);
CREATE TABLE CurrentOrder (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, Client_Code varchar(20) NULL, OrderDate timestamp NULL,
  TotalAmount float NULL, Comment varchar(255) NULL, ExternalRef varchar(50) NULL, InternalStatus smallint NULL,
  ContractCustomer_Code varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE SOCurrentOrder (
  CompanyCode varchar(10) NOT NULL, Order_Code varchar(20) NOT NULL, InternalRef int NOT NULL, Client_Code varchar(20) NULL,
  TicketCompanyCode varchar(10) NULL, TicketCode varchar(10) NULL, TicketMinUnit smallint NULL, TicketUsage smallint NULL,
  TicketPrice float NULL, PriceGroupCode varchar(10) NULL, Quantity int NULL, Amount float NULL, TaxRate float NULL,
  PRIMARY KEY (CompanyCode, Order_Code, InternalRef)
);
CREATE TABLE EncashPaymentOrder (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, Client_Code varchar(20) NULL, PaymentDate timestamp NULL,
  PaymentTypeCode varchar(10) NULL, Amount float NULL, ExternalRef varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
