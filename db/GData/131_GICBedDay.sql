-- GICBedDay (131): the right of the invoicing program's login to follow the bed-day contracts,
-- given to the ADMIN profile (kept when the program's own rows give it already).
INSERT INTO Service (Code, Flag, Label, Status) VALUES ('SFBedDayContract', NULL, 'Facturation des contrats de journées', 0) ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES ('1', 'ADMIN', 'SFBedDayContract') ON CONFLICT DO NOTHING;
