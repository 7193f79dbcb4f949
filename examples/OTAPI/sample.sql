-- Sample for the OTAPI module (048), loaded after LinqLayer/Schema/*.sql and examples/ReportsGenerator/sample.sql (its
-- invoices): a mobile-enabled employee to sign in with, and the Pay-Now token that the desktop program gives an invoice
-- it sends with an APX Pay-Now link, here on the open invoice 1003 (fldInvoiceID 3 when that sample is the first to add
-- invoices). May run again.
IF NOT EXISTS (SELECT * FROM dbo.tblEmployees WHERE fldEmailAddress = 'sam@sample-company.example')
    INSERT INTO dbo.tblEmployees (fldCompanyID, fldFirstName, fldLastName, fldEmailAddress, fldPassword, fldMobileEnabled, fldCurrentEmployee)
    VALUES (0, 'Sam', 'Staff', 'sam@sample-company.example', 'secret', 1, 1);

UPDATE dbo.tblInvoice SET fldAPXPayNowToken = 'tok-1003' WHERE fldInvoiceNumber = 1003;
