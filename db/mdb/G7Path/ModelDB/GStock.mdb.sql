-- GStock.mdb, the model of the local stock database: GStock (030) copies it to GPath\DB\ when the
-- cash desk's site profile keeps the stock off the server (same tables as db/GStock/030_GStock.sql, company
-- codes in 5 characters as the model scripts hold them).
CREATE TABLE Article (
  CompanyCode varchar(5) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE ArticleTicket (
  Article_CompanyCode varchar(5) NOT NULL, Article_Code varchar(10) NOT NULL,
  TicketCompanyCode varchar(5) NOT NULL, TicketCode varchar(10) NOT NULL, TicketMinUnit INTEGER NOT NULL,
  SaleFlowType INTEGER NOT NULL DEFAULT 0,
  PRIMARY KEY (Article_CompanyCode, Article_Code, TicketCompanyCode, TicketCode, TicketMinUnit)
);
CREATE TABLE Stock (
  CompanyCode varchar(5) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  Article_CompanyCode varchar(5) NULL, Article_Code varchar(10) NULL,
  OwnerUserCode varchar(10) NULL, OwnerCashDeskCompanyCode varchar(5) NULL, OwnerCashDeskCode varchar(10) NULL,
  OwnerCashDeskModelCompanyCode varchar(5) NULL, OwnerCashDeskModelCode varchar(10) NULL, OwnerCompanyCode varchar(5) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Flow (
  CompanyCode varchar(5) NOT NULL, InternalRef DOUBLE NOT NULL, Type INTEGER NOT NULL,
  Stock_CompanyCode varchar(5) NULL, Stock_Code varchar(10) NULL,
  LinkedStock_CompanyCode varchar(5) NULL, LinkedStock_Code varchar(10) NULL,
  ReasonCode varchar(10) NULL, FlowDate DATETIME NULL, Quantity INTEGER NOT NULL,
  InsertUserCode varchar(10) NULL, InsertCashDeskCompanyCode varchar(5) NULL, InsertCashDeskCode varchar(10) NULL,
  InsertCashDeskModelCompanyCode varchar(5) NULL, InsertCashDeskModelCode varchar(10) NULL,
  InsertCompanyCode varchar(5) NULL, InsertDate DATETIME NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE Contingent (
  CompanyCode varchar(5) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PriceCategoryCompanyCode varchar(5) NULL, PriceCategoryCode varchar(10) NULL,
  B2BCompanyCode varchar(5) NULL, B2BCode varchar(10) NULL,
  GroupCompanyCode varchar(5) NULL, GroupCode varchar(10) NULL, GroupType varchar(10) NULL,
  CalendarCompanyCode varchar(5) NULL, CalendarCode varchar(10) NULL, CalendarType INTEGER NULL,
  PeriodTypeCode varchar(10) NULL, Quantity INTEGER NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Capacity (
  CompanyCode varchar(5) NOT NULL, InternalRef DOUBLE NOT NULL,
  ContingentCompanyCode varchar(5) NOT NULL, ContingentCode varchar(10) NOT NULL,
  FlowDate DATETIME NOT NULL, Quantity INTEGER NOT NULL,
  InsertUserCode varchar(10) NULL, InsertCashDeskCompanyCode varchar(5) NULL, InsertCashDeskCode varchar(10) NULL,
  InsertCashDeskModelCompanyCode varchar(5) NULL, InsertCashDeskModelCode varchar(10) NULL,
  InsertCompanyCode varchar(5) NULL, InsertDate DATETIME NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE Report (
  CompanyCode varchar(5) NOT NULL, Type INTEGER NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  WithDetail smallint NULL, Level1 INTEGER NULL, Level2 INTEGER NULL,
  PRIMARY KEY (CompanyCode, Type, Code)
);
CREATE TABLE ReportCriteria (
  Report_CompanyCode varchar(5) NOT NULL, Report_Type INTEGER NOT NULL, Report_Code varchar(10) NOT NULL,
  Type INTEGER NOT NULL, Comparison INTEGER NOT NULL, Val varchar(255) NULL, Label varchar(50) NULL,
  InternalRef DOUBLE NOT NULL,
  PRIMARY KEY (Report_CompanyCode, Report_Type, Report_Code, InternalRef)
);
CREATE TABLE Config (
  CompanyCode varchar(5) NOT NULL PRIMARY KEY,
  FlowReasonListCompanyCode varchar(5) NULL, FlowReasonListCode varchar(10) NULL
);
