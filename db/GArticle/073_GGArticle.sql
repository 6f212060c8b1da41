-- The article database (DSN GArticle, GPath\INI\GGArticle.ini [Database] DSN): GGArticle's (073)
-- rental articles, heels and article book models, and the article ticket groups GUIGArticle (005)
-- copies there at login (tmpGroupTicket). Flags are smallint (1/0).
CREATE TABLE Article (
  CompanyCode varchar(10) NOT NULL, Code varchar(20) NOT NULL, Label varchar(64) NULL, StorageDate timestamp NULL,
  TicketCode varchar(20) NULL, TicketMinUnit int NULL, StatusCode varchar(30) NULL, ModelCode varchar(30) NULL,
  MarqueCode varchar(30) NULL, SiteCode varchar(30) NULL, SupplierCode varchar(30) NULL, Size varchar(20) NULL,
  SoleLength int NULL, Price float8 NULL, Comment varchar(255) NULL,
  PRIMARY KEY (CompanyCode, Code)
);
CREATE TABLE Heel (
  CompanyCode varchar(10) NOT NULL, BindingCode varchar(30) NOT NULL, SoleLength int NOT NULL, HeelCode varchar(20) NULL,
  PRIMARY KEY (CompanyCode, BindingCode, SoleLength)
);
-- RType: GDeclaration.EReportType; CumulType1/2 and Criteria: GDeclaration.EReportCriteria.
CREATE TABLE ReportModel (
  CompanyCode varchar(10) NOT NULL, RType int NOT NULL, Code varchar(10) NOT NULL, Label varchar(50) NULL,
  Detail smallint NULL, CumulType1 int NULL, CumulType2 int NULL,
  PRIMARY KEY (CompanyCode, RType, Code)
);
CREATE TABLE ReportModelCriteria (
  ReportModel_CompanyCode varchar(10) NOT NULL, ReportModel_RType int NOT NULL, ReportModel_Code varchar(10) NOT NULL,
  InternalRef float8 NOT NULL, Criteria int NOT NULL, Egality smallint NULL, CValue varchar(100) NULL,
  PRIMARY KEY (ReportModel_CompanyCode, ReportModel_RType, ReportModel_Code, InternalRef)
);
CREATE TABLE tmpGroupTicket (
  CompanyCode varchar(10) NULL, Group_Code varchar(10) NULL, Ticket_Code varchar(20) NULL, Ticket_MinUnit int NULL,
  Ticket_Label varchar(50) NULL, TGroup_Label varchar(50) NULL
);
