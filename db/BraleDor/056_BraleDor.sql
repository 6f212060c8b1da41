-- BraleDor (056): the bed-day contracts (GMBedDayContract): NumberOfDay days of a day ticket
-- (Ticket_*), SixDays 1/0.
CREATE TABLE Contract (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PriceGroup_CompanyCode varchar(10) NULL, PriceGroup_Code varchar(10) NULL, NumberOfDay smallint NULL,
  Ticket_CompanyCode varchar(10) NULL, Ticket_Code varchar(10) NULL, Ticket_MinUnit smallint NULL,
  SixDays smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
