-- GUIInvoicing's message file: the control report's layouts listed by frmPrintValid (domain 52;
-- the position chosen is GGlobal.ReportCtrl: 0 portrait, 1 landscape, 2 by tax rate).
INSERT INTO Message (Domain, Code, Message) VALUES
  (52, 0, 'Portrait'),
  (52, 1, 'Paysage'),
  (52, 2, 'Par taux de TVA');
