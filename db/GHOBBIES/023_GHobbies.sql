-- The multi-activity (hobbies) card database (DSN GHOBBIES, Ghobbies.ini [Database] Ghobbies):
-- the management models. Booleans are 1/0.
CREATE TABLE ManagementModel (
  CompanyCode varchar(10) NOT NULL, CardType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  PriceGroupCode varchar(10) NULL, CMinAmount float8 NULL, RMinAmount float8 NULL, CanChangeSaleAmount smallint NULL,
  CTicketCode varchar(10) NULL, RTicketCode varchar(10) NULL, DTicketCode varchar(10) NULL,
  InsertDate timestamp NULL, UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, Code)
);
