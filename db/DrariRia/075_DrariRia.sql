-- DrariRia (075): the rental database (DrariRia.ini [Database] DrariRia, DSN DrariRia). Rental holds the
-- rentals under way (State: GDeclaration.ERentState), RentalHisto the returned and paid ones; Guarantee
-- the deposits; Config (one row), DiscountRate and PostPone the price rules (GRConfig); Report and
-- ReportCriteria the rental-book models of GUIGRental (085). Booleans are 1/0.
CREATE TABLE Rental (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, ClientCode varchar(20) NULL, BadgeNumber varchar(30) NULL,
  DivisionBadgeNumber int NULL, TicketCode varchar(20) NULL, TicketMinUnit int NULL, ArticleCode varchar(20) NULL,
  ArticleSize varchar(20) NULL, ArticleModelCode varchar(30) NULL, StartDate timestamp NULL, EstimateDiscountRate float8 NULL,
  EstimateEndDate timestamp NULL, RealDiscountRate float8 NULL, RealEndDate timestamp NULL, EstimatePrice float8 NULL,
  RealPrice float8 NULL, EstimatePayed smallint NULL, RealPayed smallint NULL, PackagePriceGroup varchar(10) NULL,
  OldExchangeCode varchar(20) NULL, NewExchangeCode varchar(20) NULL, DurationExchange float8 NULL,
  SeveralDayExchange smallint NULL, ExchangeDate timestamp NULL, Calculate smallint NULL, State int NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE RentalHisto (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, ClientCode varchar(20) NULL, BadgeNumber varchar(30) NULL,
  DivisionBadgeNumber int NULL, TicketCode varchar(20) NULL, TicketMinUnit int NULL, ArticleCode varchar(20) NULL,
  ArticleSize varchar(20) NULL, ArticleModelCode varchar(30) NULL, StartDate timestamp NULL, EstimateDiscountRate float8 NULL,
  EstimateEndDate timestamp NULL, RealDiscountRate float8 NULL, RealEndDate timestamp NULL, EstimatePrice float8 NULL,
  RealPrice float8 NULL, EstimatePayed smallint NULL, RealPayed smallint NULL, PackagePriceGroup varchar(10) NULL,
  OldExchangeCode varchar(20) NULL, NewExchangeCode varchar(20) NULL, DurationExchange float8 NULL,
  SeveralDayExchange smallint NULL, ExchangeDate timestamp NULL, Calculate smallint NULL, State int NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE Guarantee (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, ClientCode varchar(20) NULL,
  PaymentTypeCode varchar(10) NULL, Amount float8 NULL, Comment varchar(255) NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE Config (
  CalculateType int NULL, StartHour timestamp NULL, EndHour timestamp NULL, ReportHour timestamp NULL,
  HalfDayDuration timestamp NULL, DayDuration timestamp NULL,
  Coeff4HValue float8 NULL, Coeff4H float8 NULL, Coeff8HValue float8 NULL, Coeff8H float8 NULL,
  Coeff12HValue float8 NULL, Coeff12H float8 NULL, Coeff16HValue float8 NULL, Coeff16H float8 NULL,
  SDCompanyCode int NULL, WaitTime int NULL, Repayment smallint NULL,
  AdditionalNightHour timestamp NULL, AdditionalHalfDayHour timestamp NULL
);
INSERT INTO Config VALUES (0, '1899-12-30 08:00:00', '1899-12-30 18:00:00', '1899-12-30 17:00:00',
  '1899-12-30 04:00:00', '1899-12-30 08:00:00', 4, 0.5, 8, 1, 12, 1, 16, 1, 1, 30, 0,
  '1899-12-30 17:00:00', '1899-12-30 13:00:00');
CREATE TABLE DiscountRate (
  Day int NOT NULL PRIMARY KEY, DiscountRate int NULL
);
CREATE TABLE PostPone (
  LabelPostPone varchar(50) NULL, HourPostPone timestamp NULL, SlideDayPostPone int NULL, ApplicationHour timestamp NULL
);
CREATE TABLE Report (
  CompanyCode varchar(10) NOT NULL, RType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  Detail smallint NULL, "check" smallint NULL, CumulType int NULL, CumulType2 int NULL, CumulType3 int NULL,
  PRIMARY KEY (CompanyCode, RType, Code)
);
CREATE TABLE ReportCriteria (
  Report_CompanyCode varchar(10) NOT NULL, Report_Type int NOT NULL, Report_Code varchar(10) NOT NULL,
  InternalRef float8 NOT NULL, Criteria int NULL, Egality smallint NULL, Comparaison int NULL, CValue varchar(100) NULL,
  CriteriaType int NULL, StatCode varchar(30) NULL,
  PRIMARY KEY (Report_CompanyCode, Report_Type, Report_Code, InternalRef)
);
