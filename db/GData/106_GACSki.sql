-- GSDControl (106, for 006 GSDKeyD): the suite's companies in the access control (ACSkiCompany)
-- and the number each access control company has on the cards (ACSkiDomain.SDCompanyID, the
-- company of its loyalty layers). Company 1 is the site's.
CREATE TABLE ACSkiCompany (
  CompanyCode varchar(10) NOT NULL PRIMARY KEY,
  SDCompanyCode smallint NOT NULL
);
CREATE TABLE ACSkiDomain (
  SDCompanyCode smallint NOT NULL PRIMARY KEY,
  SDCompanyID int NOT NULL
);
INSERT INTO ACSkiCompany (CompanyCode, SDCompanyCode) VALUES ('1', 1);
INSERT INTO ACSkiDomain (SDCompanyCode, SDCompanyID) VALUES (1, 1);
