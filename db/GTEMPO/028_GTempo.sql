-- The time-credit (Temposki) card database (DSN GTEMPO, GTEMPO.ini [Database] GTEMPO): the models,
-- their time tickets and each ticket's price by period and quarter hour, the two-digit barcode
-- numbers of the tickets, the day's last barcode time and the companies whose tickets a company
-- credits. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  Valid smallint NULL, ControlNbCard smallint NULL, UpdateCDTime smallint NULL, DefaultCDTime int NULL,
  MaxCDTime int NULL, TicketMaxReturn int NULL, ReturnInvalidCard smallint NULL, InvalidCardOther smallint NULL,
  ReturnToDate timestamp NULL, YearReference int NULL, NewDateEnd timestamp NULL,
  Calendar_CompanyCode varchar(10) NULL, Calendar_Type int NULL, Calendar_Code varchar(10) NULL,
  Ticket_CompanyCode varchar(10) NULL, Ticket_Code varchar(10) NULL, Ticket_Usage int NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL, ControlUniqueTicket smallint NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
CREATE TABLE TicketTempo (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, ManagementModel_Code varchar(10) NOT NULL,
  Ticket_Code varchar(10) NOT NULL, Ticket_Usage int NOT NULL, StartHour timestamp NULL, EndHour timestamp NULL,
  Calculate int NULL, MaxMinutePerDay int NULL, MinMinutePerDay int NULL, StartSkiStartHour smallint NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, CardType, ManagementModel_Code, Ticket_Code, Ticket_Usage)
);
CREATE TABLE PeriodTempo (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, ManagementModel_Code varchar(10) NOT NULL,
  Ticket_Code varchar(10) NOT NULL, Ticket_Usage int NOT NULL,
  PeriodType_CalType int NULL, PeriodType_CalCode varchar(10) NULL, PeriodType_Code varchar(10) NULL,
  AmountTicket float8 NULL, MinPayment float8 NULL
);
CREATE TABLE QuarterTempo (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, ManagementModel_Code varchar(10) NOT NULL,
  Ticket_Code varchar(10) NOT NULL, Ticket_Usage int NOT NULL,
  PeriodType_CalType int NULL, PeriodType_CalCode varchar(10) NULL, PeriodType_Code varchar(10) NULL,
  Hour timestamp NULL, AmountQuarterHour float8 NULL
);
CREATE TABLE Barcode (
  Ticket_Code varchar(10) NOT NULL, Ticket_Usage int NOT NULL, Ticket_BarCode int NOT NULL,
  PRIMARY KEY (Ticket_Code, Ticket_Usage)
);
CREATE TABLE LastDate (
  LastDate varchar(10) NOT NULL PRIMARY KEY, LastQuarter int NULL, LastSecond int NULL
);
CREATE TABLE CreditCompany (
  CompanyCode varchar(10) NOT NULL, AuthCompanyCode varchar(10) NOT NULL,
  PRIMARY KEY (CompanyCode, AuthCompanyCode)
);
