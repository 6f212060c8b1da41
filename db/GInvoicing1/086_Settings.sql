-- GUIInvoicing (086) general configuration: the payment delays and start types are kept per item
-- of GData's info lists PAYDATECALC and START_PAYDATECALC, whose codes are up to 30 characters.
ALTER TABLE PaymentDateCalculation ALTER COLUMN InfoListItem_List TYPE varchar(30);
ALTER TABLE StartPaymentDateCalculation ALTER COLUMN InfoListItem_List TYPE varchar(30);
