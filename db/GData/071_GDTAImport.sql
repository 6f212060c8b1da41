-- GDTAImport (071) and GDTAServices (072): a customer type knows its back-office consumer
-- category (ExternalRef catalogue|id), as the other records do.
ALTER TABLE CustomerType ADD ExternalRef varchar(100) NULL;
