-- The free-time card database (DSN GFREETIME, GFreeTime.ini [Database] GFreeTime): the
-- management models and the price groups each one gives. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PrivilegedPriceGroup varchar(10) NULL, FirstTicketCode varchar(10) NULL,
  DayTicketCode varchar(10) NULL, HalfDayTicketCode varchar(10) NULL, NightTicketCode varchar(10) NULL,
  GuaranteeTicketCode varchar(10) NULL, InsuranceTicketCode varchar(10) NULL,
  AddOnTicketCode varchar(10) NULL, RepaymentTicketCode varchar(10) NULL, LastYearPriceGroupCode varchar(10) NULL,
  Insurance smallint NULL, InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, CardType, Code)
);
CREATE TABLE ContractPriceGroup (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL,
  PriceGroup_CompanyCode varchar(10) NOT NULL, PriceGroup_Code varchar(10) NOT NULL
);
