-- GICSector (132): the rights of the invoicing program's login to the sector follow-ups and to
-- change the invoicing settings (their folders), given to the ADMIN profile (kept when the
-- program's own rows give them already).
INSERT INTO Service (Code, Flag, Label, Status) VALUES ('SFSectorContract', NULL, 'Suivis des secteurs', 0),
  ('SFConfigUpd', NULL, 'Configuration de la facturation (modification)', 0) ON CONFLICT DO NOTHING;
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES ('1', 'ADMIN', 'SFSectorContract'),
  ('1', 'ADMIN', 'SFConfigUpd') ON CONFLICT DO NOTHING;
