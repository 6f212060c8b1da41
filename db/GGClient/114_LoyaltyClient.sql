-- LoyaltyClient (087), the loyalty web service (named after 114 so that it runs after GGCLient's
-- tables): the partners' logins (the tester's: tenant TEST, user TESTER, password TESTER, cash
-- desk 5) and the customer settings of its company (1): a customer may hold several cards.
INSERT INTO WebLogin (Tenant, UserName, Password, CashDeskNumber, DefaultContractCode) VALUES ('TEST', 'TESTER', 'TESTER', '5', '');
INSERT INTO ClientConfig (CompanyCode, CardQuantity) VALUES ('1', 1);
