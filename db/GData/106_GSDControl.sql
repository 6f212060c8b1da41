-- GSDControl (106): the access control's permissions, rides and blocks (GAccessControl).
-- A permission is a ticket sold on a data carrier (SerialNumber "chip-serial", or a barcode's
-- number with its Barcode): PermissionId "ControlId-PermissionNumber"; Status 0 valid,
-- 1 cancelled, 2 blocked. The turnstiles record the rides of the permissions in AccessRide.
CREATE TABLE AccessPermission (
  PermissionId varchar(40) NOT NULL PRIMARY KEY,
  ControlId int NOT NULL,
  PermissionNumber int NOT NULL,
  CompanyCode varchar(10) NULL,
  CashDeskCode varchar(20) NULL,
  RequestCode varchar(60) NULL,
  SerialNumber varchar(40) NULL,
  Barcode varchar(60) NULL,
  PermissionSerialNumber varchar(40) NULL,
  TicketCompanyCode varchar(10) NULL,
  TicketCode varchar(20) NULL,
  Usage smallint NULL,
  Label varchar(100) NULL,
  PriceGroupCompanyCode varchar(10) NULL,
  PriceGroupCode varchar(20) NULL,
  Voucher varchar(40) NULL,
  B2BCustomerCompanyCode varchar(10) NULL,
  B2BCustomerCode varchar(20) NULL,
  B2CCustomerCode varchar(20) NULL,
  TicketPrice float NULL,
  StartValidity timestamp NULL,
  EndValidity timestamp NULL,
  Status smallint NOT NULL,
  StatusMessage varchar(255) NULL,
  CreationDate timestamp NULL
);
CREATE INDEX AccessPermission_SerialNumber ON AccessPermission (SerialNumber);
CREATE TABLE AccessRide (
  PermissionId varchar(40) NOT NULL,
  SerialNumber varchar(40) NOT NULL,
  RideDate timestamp NOT NULL,
  ControlPoint varchar(20) NULL
);
CREATE INDEX AccessRide_SerialNumber ON AccessRide (SerialNumber, RideDate);
CREATE TABLE AccessBlock (
  SerialNumber varchar(40) NOT NULL,
  PermissionId varchar(40) NULL,
  CompanyCode varchar(10) NULL,
  StartDate timestamp NULL,
  EndDate timestamp NULL,
  Message varchar(255) NULL
);
