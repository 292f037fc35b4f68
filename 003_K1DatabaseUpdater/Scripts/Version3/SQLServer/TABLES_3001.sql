/* Version 3 (bug 2133): a file folder's quantity (how many folders the record stands for). */
ALTER TABLE MetadataProfile ADD Quantity INT NOT NULL DEFAULT 1;
GO
