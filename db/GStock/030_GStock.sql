-- The stock database (DSN GStock, GPath\INI\GStock.ini [Database] GStock): GStock's (030) tables.
-- Articles and the tickets whose sales move their stocks (SaleFlowType: ESaleFlowType).
CREATE TABLE Article (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ArticleTicket (
  Article_CompanyCode varchar(10) NOT NULL, Article_Code varchar(10) NOT NULL,
  TicketCompanyCode varchar(10) NOT NULL, TicketCode varchar(10) NOT NULL, TicketMinUnit int NOT NULL,
  SaleFlowType int NOT NULL DEFAULT 0,
  PRIMARY KEY (Article_CompanyCode, Article_Code, TicketCompanyCode, TicketCode, TicketMinUnit)
);
-- A stock of an article and its owner (user, cash desk, cash desk model and/or company).
CREATE TABLE Stock (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  Article_CompanyCode varchar(10) NULL, Article_Code varchar(10) NULL,
  OwnerUserCode varchar(10) NULL, OwnerCashDeskCompanyCode varchar(10) NULL, OwnerCashDeskCode varchar(10) NULL,
  OwnerCashDeskModelCompanyCode varchar(10) NULL, OwnerCashDeskModelCode varchar(10) NULL, OwnerCompanyCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- A movement of a stock (Type: EFlowType, 1 sale, 2 management), signed Quantity.
CREATE TABLE Flow (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, Type int NOT NULL,
  Stock_CompanyCode varchar(10) NULL, Stock_Code varchar(10) NULL,
  LinkedStock_CompanyCode varchar(10) NULL, LinkedStock_Code varchar(10) NULL,
  ReasonCode varchar(10) NULL, FlowDate timestamp NULL, Quantity int NOT NULL,
  InsertUserCode varchar(10) NULL, InsertCashDeskCompanyCode varchar(10) NULL, InsertCashDeskCode varchar(10) NULL,
  InsertCashDeskModelCompanyCode varchar(10) NULL, InsertCashDeskModelCode varchar(10) NULL,
  InsertCompanyCode varchar(10) NULL, InsertDate timestamp NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
-- Quotas: the capacity of a contingent group (GroupType 'CNTGT') for a partner and price category.
CREATE TABLE Contingent (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PriceCategoryCompanyCode varchar(10) NULL, PriceCategoryCode varchar(10) NULL,
  B2BCompanyCode varchar(10) NULL, B2BCode varchar(10) NULL,
  GroupCompanyCode varchar(10) NULL, GroupCode varchar(10) NULL, GroupType varchar(10) NULL,
  CalendarCompanyCode varchar(10) NULL, CalendarCode varchar(10) NULL, CalendarType int NULL,
  PeriodTypeCode varchar(10) NULL, Quantity int NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- The units booked on a contingent, by flow date (MCapacity).
CREATE TABLE Capacity (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL,
  ContingentCompanyCode varchar(10) NOT NULL, ContingentCode varchar(10) NOT NULL,
  FlowDate timestamp NOT NULL, Quantity int NOT NULL,
  InsertUserCode varchar(10) NULL, InsertCashDeskCompanyCode varchar(10) NULL, InsertCashDeskCode varchar(10) NULL,
  InsertCashDeskModelCompanyCode varchar(10) NULL, InsertCashDeskModelCode varchar(10) NULL,
  InsertCompanyCode varchar(10) NULL, InsertDate timestamp NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
-- Report models (Type: EReportType; Level1/2: EReportLevel) and their criteria.
CREATE TABLE Report (
  CompanyCode varchar(10) NOT NULL, Type int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  WithDetail smallint NULL, Level1 int NULL, Level2 int NULL,
  PRIMARY KEY (CompanyCode, Type, Code)
);
CREATE TABLE ReportCriteria (
  Report_CompanyCode varchar(10) NOT NULL, Report_Type int NOT NULL, Report_Code varchar(10) NOT NULL,
  Type int NOT NULL, Comparison int NOT NULL, Val varchar(255) NULL, Label varchar(50) NULL,
  InternalRef float8 NOT NULL,
  PRIMARY KEY (Report_CompanyCode, Report_Type, Report_Code, InternalRef)
);
-- The company's stock settings: the info list of flow reasons.
CREATE TABLE Config (
  CompanyCode varchar(10) NOT NULL PRIMARY KEY,
  FlowReasonListCompanyCode varchar(10) NULL, FlowReasonListCode varchar(10) NULL
);
