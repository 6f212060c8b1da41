-- GUIInvoicing (086): the dunning letters' settings as the general configuration window saves them
-- (frmGlobalConfig, Dunning tab): the template of each level (1 to 3, all three needed for the menu) for
-- every nationality ("_ANY_"), the model letters data/Model/Letter/RelanceN.dot (the general configuration
-- copies them to the folder LetterTemplate it names; start.sh gives the data folder as :'data'); and the
-- printer the letters print on.
INSERT INTO LetterConfig (LetterLevel, Nationality, TemplatePath) VALUES
  (1, '_ANY_', :'data' || '/Model/Letter/Relance1.dot'),
  (2, '_ANY_', :'data' || '/Model/Letter/Relance2.dot'),
  (3, '_ANY_', :'data' || '/Model/Letter/Relance3.dot');
UPDATE Config SET DunningPrinter = 'PDF' WHERE CompanyCode = '1';
