-- GDevice (105): the requests of the cash desks to the devices (GRequest, GTskPrinting). One row a
-- request, found by its cash desk, code and printer codes: InProcess 0 while it waits for the
-- printing task of its printer, 1 once taken; Done 1 once it ended well (printed, read); Status
-- its ERequestStatus; RequestData the request itself as XML (GRequest.ToXml).
CREATE TABLE DeviceRequest (
  CashDeskCode varchar(20) NOT NULL,
  Code varchar(60) NOT NULL,
  LocalPrinterCode int NOT NULL,
  DistantPrinterCode int NOT NULL,
  InProcess smallint NOT NULL,
  Done smallint NOT NULL,
  Status int NOT NULL,
  RequestData text NULL,
  CreationDate timestamp NULL,
  PRIMARY KEY (CashDeskCode, Code, LocalPrinterCode, DistantPrinterCode)
);
