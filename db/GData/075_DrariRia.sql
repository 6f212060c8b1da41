-- DrariRia (075), the rental window's articles (frmRentArticle): the sale screen's list of the tickets its
-- cash desk model sells (TmpCDMTicket; the site's cash desk 001 has no model, so its rows have none),
-- the rental articles' group ART of the type the window lists them by (EGTCARTICLEGROUP), and a
-- rental price group LOC selling the group ART of 073 (EGTCTICKET) on the calendar KIOSK of 090
-- (period type SEASON every day): skis 20.00, boots 10.00.
CREATE TABLE TmpCDMTicket (
  CashDeskModel_CompanyCode varchar(10) NOT NULL, CashDeskModel_Code varchar(10) NULL,
  Ticket_CompanyCode varchar(10) NOT NULL, Ticket_Code varchar(10) NOT NULL, Ticket_MinUnit smallint NOT NULL,
  Ticket_Usage smallint NOT NULL, Ticket_Label varchar(50) NULL
);
INSERT INTO TmpCDMTicket (CashDeskModel_CompanyCode, CashDeskModel_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Ticket_Usage, Ticket_Label) VALUES
  ('1', NULL, '1', 'SKI', 1, 1, 'Skis'), ('1', NULL, '1', 'BOOT', 1, 1, 'Chaussures');
INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1', 'EGTCARTICLEGROUP', 'ART', 'Articles de location');
INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES
  ('1', '1', 'EGTCARTICLEGROUP', 'ART', '1', 'SKI', 1), ('1', '1', 'EGTCARTICLEGROUP', 'ART', '1', 'BOOT', 1);
INSERT INTO PriceGroup (CompanyCode, Code, Label, Type, Group_CompanyCode, Group_Type, Group_Code, Calendar_CompanyCode, Calendar_Code, Calendar_Type)
  VALUES ('1', 'LOC', 'Location', 0, '1', 'EGTCTICKET', 'ART', '1', 'KIOSK', 1);
INSERT INTO Price (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar_CompanyCode, Calendar_Code, Calendar_Type, PeriodType_Code, Currency_CompanyCode, Currency_Code, Price, MoreUnitPrice) VALUES
  ('1', 'LOC', '1', 'SKI', 1, '1', 'KIOSK', 1, 'SEASON', '1', 'EUR', 20, 0),
  ('1', 'LOC', '1', 'BOOT', 1, '1', 'KIOSK', 1, 'SEASON', '1', 'EUR', 10, 0);
