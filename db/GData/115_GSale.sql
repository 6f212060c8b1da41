-- GSale (115): the sales' shared table (GSale.ini [Database] DSN, by default GData): the ticket
-- numbers reserved for sales that must stay unique (time cards' bar codes); a number given back
-- (GSL.DeleteTemposkiNumber) may be sold again.
CREATE TABLE TemposkiNumber (
  BarCode varchar(50) NOT NULL, CompanyCode varchar(10) NULL, ReservationDate timestamp NULL,
  PRIMARY KEY (BarCode)
);
