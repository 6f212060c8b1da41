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
-- A printing format's fields (GData's GPrintingFormat.PrepareToEdit makes them the request's
-- GRFields, in their Number's order): FieldType an EFieldType (1 text, 4 date, 7 serial number, 12
-- variable text: Info names the value GD holds to edit, CardNumberToEdit, ClientNameToEdit, ...),
-- place and size in millimetres, WritingDirection (3 left to right), Style, Format, AutoIncr.
CREATE TABLE PrintingFormatField (
  CompanyCode varchar(10) NOT NULL, PrintingFormat_Code varchar(10) NOT NULL, Number int NOT NULL,
  FieldType int NOT NULL, Info varchar(100) NULL, XPos smallint NULL, YPos smallint NULL, XDim smallint NULL,
  YDim smallint NULL, WritingDirection smallint NULL, Style int NULL, Format smallint NULL, AutoIncr smallint NULL,
  PRIMARY KEY (CompanyCode, PrintingFormat_Code, Number)
);
-- The backgrounds preprinted in the printer that a format prints under its fields.
CREATE TABLE PrintingFormatBackground (
  CompanyCode varchar(10) NOT NULL, PrintingFormat_Code varchar(10) NOT NULL, BackgroundCode smallint NOT NULL,
  PRIMARY KEY (CompanyCode, PrintingFormat_Code, BackgroundCode)
);
-- Company 1's formats, one per card kind its card systems print (db/GGCardSystem/059_GCard.sql): the
-- private cards (their number, the cashier, the day) and the loyalty cards (their number, holder,
-- expiry and control ticket number), on an 85 x 54 mm card.
INSERT INTO PrintingFormat (CompanyCode, Code, Label, XDim, YDim) VALUES
  ('1', 'CARD', 'Carte privative', 85, 54), ('1', 'FID', 'Carte de fidélité', 85, 54);
INSERT INTO PrintingFormatField (CompanyCode, PrintingFormat_Code, Number, FieldType, Info, XPos, YPos, XDim, YDim, WritingDirection, Style, Format, AutoIncr) VALUES
  ('1', 'CARD', 1, 1, 'Carte', 5, 5, 3, 4, 3, 0, 0, 0),
  ('1', 'CARD', 2, 12, 'CardNumberToEdit', 5, 15, 3, 4, 3, 0, 0, 0),
  ('1', 'CARD', 3, 12, 'UserToEdit', 5, 25, 1, 1, 3, 0, 0, 0),
  ('1', 'CARD', 4, 4, 'dd/mm/yyyy', 5, 35, 1, 1, 3, 0, 0, 0),
  ('1', 'FID', 1, 1, 'Carte de fidélité', 5, 5, 3, 4, 3, 0, 0, 0),
  ('1', 'FID', 2, 12, 'CardNumberToEdit', 5, 15, 3, 4, 3, 0, 0, 0),
  ('1', 'FID', 3, 12, 'ClientNameToEdit', 5, 25, 1, 1, 3, 0, 0, 0),
  ('1', 'FID', 4, 12, 'ClientSurnameToEdit', 40, 25, 1, 1, 3, 0, 0, 0),
  ('1', 'FID', 5, 12, 'LoyaltyCardExpirationToEdit', 5, 35, 1, 1, 3, 0, 0, 0),
  ('1', 'FID', 6, 12, 'NumControlTicketToEdit', 5, 45, 1, 1, 3, 0, 0, 0);
