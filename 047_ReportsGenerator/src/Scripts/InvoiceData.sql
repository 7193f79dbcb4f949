-- The invoice to print: number, date, amount, texts and what prints, the bill-to address of its contact, and the
-- company's letterhead graphic and first-page footer. The caller appends "where fldInvoiceID = <id>".
select i.fldInvoiceID, i.fldInvoiceNumber, i.fldInvoiceDate, i.fldInvoiceAmount, i.fldInvoiceNote,
    i.fldInvoiceBillingHeading, i.fldInvoiceBillingDesc, i.fldInvoiceBillingClosing, i.fldInvoiceBodyPageHeader,
    i.fldInvoiceShowSubtotal, i.fldInvoiceShowSubtotal as PrintGrandSubtotal, i.fldInvoicePrintAmounts as PrintAmounts,
    c.fldAccountNumber, m.fldCompanyName as MyCompanyName, m.fldLetterheadGraphic as fldLetterHeadGraphic,
    m.fldInvoiceFirstPageFooter, m.fldFooterImage as FirstPageFooterImage,
    isnull(nullif(c.fldPrintAs, ''), c.fldCompanyName)
        + isnull(char(13) + char(10) + nullif(c.fldAddressLine1, ''), '')
        + isnull(char(13) + char(10) + nullif(c.fldAddressLine2, ''), '')
        + isnull(char(13) + char(10) + nullif(c.fldAddressLine3, ''), '')
        + char(13) + char(10) + isnull(c.fldCity, '') + isnull(', ' + s.[State/Province], '') + ' ' + isnull(c.fldZipCode, '') as fldInvoiceBillingAddress
from tblInvoice i
inner join tblContacts c on c.fldContactID = i.fldInvoiceContactID
left join valTblStates s on s.StateID = c.fldState
left join tblMyCompanyInfo m on m.fldCompanyID = c.fldCompanyID
