-- GDTAServices (072): a product of the DTA stand-in's catalogue CAT1 sold at company 1's cash desk (072's example).
INSERT INTO CustomerType (CompanyCode, Code, Label, ExternalRef) VALUES ('1', 'DTAAD', 'Adulte', 'CAT1|CC1');
INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, CustomerType_CompanyCode, CustomerType_Code, ExternalRef, DepositAllowed) VALUES ('1', 'DTAP1', 1, 1, 'Forfait journée', '1', 'DTAAD', 'CAT1|P1', 0);
INSERT INTO PriceGroup (CompanyCode, Code, Label, Group_CompanyCode, Group_Type, Group_Code, ExternalRef) VALUES ('1', 'DTAPG', 'Tarif public', '1', 'P', 'DTAPG', 'CAT1|PC1');
INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label, ExternalRef) VALUES ('1', 'V', 'DTAV', 'Billets contrôlés', '1|DTACONTROLLED');
INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1', '1', 'P', 'DTAPG', '1', 'DTAP1', 1), ('1', '1', 'V', 'DTAV', '1', 'DTAP1', 1);
INSERT INTO MoreInfo (CompanyCode, Code, Label, MIType) VALUES ('1', 'CTNUM', 'Support', 0), ('1', 'ORDID', 'Commande', 0), ('1', 'CNFNR', 'Confirmation', 0);
