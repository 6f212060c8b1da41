-- SkiBadgeNet (090), the kiosk: the cash desk and the price group its configuration names
-- (data/INI/SkiBadgeNet.ini: company 1, cash desk KIOSK, price group KIOSK). The price group sells
-- the tickets of the ticket group KIOSK, priced by the calendar KIOSK (period type SEASON on every
-- date); the site adds its tickets and their prices.
INSERT INTO CashDesk (CompanyCode, Code, Label, CashDeskModel_Code) VALUES ('1', 'KIOSK', 'Borne', 'KIOSK');
INSERT INTO CashDeskModel (CompanyCode, Code, Label, Valid) VALUES ('1', 'KIOSK', 'Borne', 1);
INSERT INTO Calendar (CompanyCode, Code, Type, Label, PeriodType_Code) VALUES ('1', 'KIOSK', 1, 'Borne', 'SEASON');
INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1', 'KIOSK', 1, 'SEASON', 'Saison');
INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1', 'EGTCTICKET', 'KIOSK', 'Borne');
INSERT INTO PriceGroup (CompanyCode, Code, Label, Type, Group_CompanyCode, Group_Type, Group_Code, Calendar_CompanyCode, Calendar_Code, Calendar_Type)
  VALUES ('1', 'KIOSK', 'Borne', 0, '1', 'EGTCTICKET', 'KIOSK', '1', 'KIOSK', 1);
