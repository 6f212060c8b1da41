-- Company 1's card systems linked to their supports (db/GData/059_GCard.sql) and printing formats
-- (db/GData/105_GDevice.sql): the magnetic cards on the TC42 terminal, the loyalty barcode cards on
-- the barcode reader, printed with format FID. The other systems are made at the first login
-- (GGGCardSystem.InitAfterConnect), without a support.
INSERT INTO CardSystem (CompanyCode, Code, Label, PrintingFormatCode, ViewSupportCode, DefaultCardType, DefaultEndValidity, WriteClientId) VALUES
  ('1', 1, 'Cartes magnétiques', 'CARD', 'CARD', 4, NULL, 0),
  ('1', 3, 'Fidélité code-barre', 'FID', 'FID', 4, NULL, 0);
