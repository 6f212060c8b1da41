-- GACDTA (125): the DTA back office's data kept at the cash desk (DSN GACDTA).
-- The fixed attributes of the back office's products, for a consumer and a price category or,
-- when empty, for all (GTicketAttributes).
CREATE TABLE TicketAttributes (
  CatalogId varchar(50) NOT NULL, ProductId varchar(50) NOT NULL, ConsumerId varchar(50) NULL, PriceCatId varchar(50) NULL,
  AttributeKey varchar(50) NOT NULL, AttributeTypeId varchar(50) NULL, StrValue varchar(255) NULL
);
INSERT INTO TicketAttributes (CatalogId, ProductId, ConsumerId, PriceCatId, AttributeKey, AttributeTypeId, StrValue) VALUES
  ('CAT1', 'P1', 'CC1', '', 'ZONE', 'AT-STR', 'Domaine complet'),
  ('CAT1', 'P1', '', '', 'LEVEL', 'AT-INT', '3');
