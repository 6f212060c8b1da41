-- The views an invoice is printed from (GInvoice.Edition: Invoice1, 2 or 3 by its detail
-- presentation; QTE is the quantity): every detail line; by day and reference (no voucher);
-- by reference.
CREATE VIEW Invoice1 AS SELECT CompanyCode, Invoice_Code, Num, AccountingDate, OperationDate, Voucher, Reference, Label,
  Quantity AS QTE, UnitPrice, TaxRate, Amount, IDType FROM InvoiceDetail;
CREATE VIEW Invoice2 AS SELECT CompanyCode, Invoice_Code, AccountingDate, Reference, Label, SUM(Quantity) AS QTE, UnitPrice,
  TaxRate, SUM(Amount) AS Amount, IDType FROM InvoiceDetail
  GROUP BY CompanyCode, Invoice_Code, AccountingDate, Reference, Label, UnitPrice, TaxRate, IDType;
CREATE VIEW Invoice3 AS SELECT CompanyCode, Invoice_Code, Reference, Label, SUM(Quantity) AS QTE, UnitPrice, TaxRate,
  SUM(Amount) AS Amount, IDType FROM InvoiceDetail GROUP BY CompanyCode, Invoice_Code, Reference, Label, UnitPrice, TaxRate, IDType;
