-- GSafe (016): services, profiles and the services each profile may use (GMProfile).
CREATE TABLE Profile (
  CompanyCode varchar(10) NOT NULL,
  Code varchar(20) NOT NULL,
  Label varchar(50) NULL,
  InsertDate timestamp NULL,
  UpdateDate timestamp NULL,
  PRIMARY KEY (CompanyCode, Code)
);
-- Flag: 32 hexadecimal digits placing the service as a module, a domain or an action.
CREATE TABLE Service (
  Code varchar(50) NOT NULL PRIMARY KEY,
  Flag char(32) NULL,
  Label varchar(100) NULL,
  Status smallint NULL
);
CREATE TABLE Autorisation (
  Profile_CompanyCode varchar(10) NOT NULL,
  Profile_Code varchar(20) NOT NULL,
  Service_Code varchar(50) NOT NULL REFERENCES Service (Code),
  PRIMARY KEY (Profile_CompanyCode, Profile_Code, Service_Code),
  FOREIGN KEY (Profile_CompanyCode, Profile_Code) REFERENCES Profile (CompanyCode, Code)
);
