-- Sample data for the stand-in databases: the VAT submissions table with the columns that VatSync uses.
CREATE TABLE tblVatSubmissions (Id INTEGER PRIMARY KEY, Period TEXT, Status INTEGER, Receipt_Id TEXT);
INSERT INTO tblVatSubmissions (Period, Status, Receipt_Id) VALUES
    ('2026-03', 0, 'R-2026-03'),
    ('2026-06', 0, NULL),
    ('2025-12', 2, 'R-2025-12');
