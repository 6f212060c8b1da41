-- GUIInvoicing (086): GInvoicing's texts of the payment types (domain 12, code = Payment.PType), the
-- list a new payment's type is chosen from and the payment window's title.
INSERT INTO Message (Domain, Code, Message) VALUES
  (12, 1, 'Paiement'),
  (12, 2, 'Remboursement'),
  (12, 3, 'Caution');
