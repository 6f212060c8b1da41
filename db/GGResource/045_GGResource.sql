-- GGResource (045): bookable resources (a resource may belong to a mother resource), the
-- reservation customers (a customer may book within a referent's reservations: RefCustomer_*),
-- the reservations (a reservation may sit within a mother reservation: Reservation_*; Invoice_Code
-- once invoiced) and the resources each reservation takes, with its people and guides.
CREATE TABLE Resource (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  MinSize smallint NULL, MaxSize smallint NULL,
  MotherResource_Code varchar(10) NULL, MotherResource_CompanyCode varchar(10) NULL,
  Calendar_Code varchar(10) NULL, Ticket_Code varchar(10) NULL, Ticket_MinUnit smallint NULL, Color smallint NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Customer (
  CompanyCode varchar(10) NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  RefCustomer_Code varchar(10) NULL, RefCustomer_CompanyCode varchar(10) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Reservation (
  CompanyCode varchar(10) NOT NULL, InternalRef float8 NOT NULL, Customer_Code varchar(10) NULL,
  StartDate timestamp NULL, EndDate timestamp NULL, GroupNumber int NULL,
  Reservation_CompanyCode varchar(10) NULL, Reservation_InternalRef float8 NULL, Invoice_Code varchar(20) NULL,
  PRIMARY KEY (CompanyCode, InternalRef)
);
CREATE TABLE ResourceReservation (
  CompanyCode varchar(10) NOT NULL, Resource_Code varchar(10) NOT NULL, Reservation_InternalRef float8 NOT NULL,
  PeopleNumber int NULL, GuideNumber int NULL,
  PRIMARY KEY (CompanyCode, Resource_Code, Reservation_InternalRef)
);
