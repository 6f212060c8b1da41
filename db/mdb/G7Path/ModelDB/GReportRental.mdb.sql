-- The rental-book report database of 075_DrariRia (DSN GReportRental; DrariRia reads its file from
-- the DSN's DBQ in HKLM\Software\ODBC\ODBC.INI\GReportRental), written through GMDBDAO by
-- GMRRentalBook and read by the RentalBook report. Col1..Col6 the grouping values, State the
-- rental's GDeclaration.ERentState.
CREATE TABLE RentalBook (
  CompanyCode VARCHAR(5) NULL,
  ClientCode VARCHAR(20) NULL,
  BadgeNumber VARCHAR(30) NULL,
  TicketCode VARCHAR(20) NULL,
  ArticleCode VARCHAR(20) NULL,
  ArticleSize VARCHAR(20) NULL,
  ArticleModelCode VARCHAR(30) NULL,
  ArticleLabel VARCHAR(64) NULL,
  StartDate DATETIME NULL,
  EstimateDiscountRate DOUBLE NULL,
  EstimateEndDate DATETIME NULL,
  RealDiscountRate DOUBLE NULL,
  RealEndDate DATETIME NULL,
  EstimatePrice DOUBLE NULL,
  RealPrice DOUBLE NULL,
  EstimatePayed BIT NULL,
  RealPayed BIT NULL,
  PackagePriceGroup VARCHAR(10) NULL,
  OldExchangeCode VARCHAR(20) NULL,
  NewExchangeCode VARCHAR(20) NULL,
  State SMALLINT NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL,
  Col5 VARCHAR(64) NULL,
  Col6 VARCHAR(64) NULL
);
