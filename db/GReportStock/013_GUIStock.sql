-- The stock program's work database (DSN GReportStock, GUIStock.ini [Database] GReportStock): the
-- rows of the flow book and contingent book reports, and the report's filter lines.
CREATE TABLE FlowBook (
  Level1 varchar(50) NULL, Level2 varchar(50) NULL, Label1 varchar(100) NULL, Label2 varchar(100) NULL,
  CompanyCode varchar(10) NULL, InternalRef float8 NULL, Type int NULL,
  Stock_Code varchar(10) NULL, Stock_Label varchar(50) NULL, Article_Code varchar(10) NULL, Article_Label varchar(50) NULL,
  LinkedStock_Code varchar(10) NULL, ReasonCode varchar(10) NULL, ReasonLabel varchar(50) NULL,
  FlowDate timestamp NULL, Quantity int NULL, InsertUserCode varchar(10) NULL, InsertCashDeskCode varchar(10) NULL,
  InsertCashDeskModelCode varchar(10) NULL, InsertCompanyCode varchar(10) NULL, InsertDate timestamp NULL
);
CREATE TABLE ContingentBook (
  Level1 varchar(50) NULL, Level2 varchar(50) NULL, Label1 varchar(100) NULL, Label2 varchar(100) NULL,
  CompanyCode varchar(10) NULL, ContingentCompanyCode varchar(10) NULL, ContingentCode varchar(10) NULL,
  FlowDate timestamp NULL, Quantity int NULL, InsertUserCode varchar(10) NULL, InsertCashDeskCode varchar(10) NULL,
  InsertCashDeskModelCode varchar(10) NULL, InsertCompanyCode varchar(10) NULL, PriceCategoryCode varchar(10) NULL,
  B2BCode varchar(10) NULL, CalendarCode varchar(10) NULL, CalendarType int NULL, PeriodTypeCode varchar(10) NULL,
  MaxQTY int NULL, InsertDate timestamp NULL
);
CREATE TABLE TMP_ReportFilter (
  FName varchar(100) NULL, FValue varchar(255) NULL
);
