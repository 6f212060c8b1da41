-- GInvoicing (078) reading GAccount's payments (116_GAccount.sql, run before this file): a
-- payment made at the sale names the contract customer by company and code.
ALTER TABLE PaymentOperation ADD COLUMN IF NOT EXISTS ContractCustomerCompanyCode varchar(10) NULL;
-- The discount and commission invoices' links to the operations they bill (InvoiceType 1 the
-- discount, 2 the commission), apart from the sales' links that the turnover counts as invoiced.
CREATE TABLE SaleOperationDiscountInvoice (LIKE SaleOperationInvoice INCLUDING ALL);
CREATE TABLE OrderOperationDiscountInvoice (LIKE OrderOperationInvoice INCLUDING ALL);
