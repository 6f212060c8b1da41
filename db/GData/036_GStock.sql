-- GStock (030) / GUIStock (013): the stock program's rights, granted to the administrator profile.
INSERT INTO Service (Code, Flag, Label, Status) VALUES
  ('SSTKUpdate', NULL, 'Mise à jour des données de stock', 0), ('SSTKAdjust', NULL, 'Ajustement des stocks', 0),
  ('SSTKConsolid', NULL, 'Consolidation des stocks', 0), ('SSTKQuota', NULL, 'Contingents', 0),
  ('SSTKQuotaUpdate', NULL, 'Mise à jour des contingents', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES
  ('1', 'ADMIN', 'SSTKUpdate'), ('1', 'ADMIN', 'SSTKAdjust'), ('1', 'ADMIN', 'SSTKConsolid'),
  ('1', 'ADMIN', 'SSTKQuota'), ('1', 'ADMIN', 'SSTKQuotaUpdate');
