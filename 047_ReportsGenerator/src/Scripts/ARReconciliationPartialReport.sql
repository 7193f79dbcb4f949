-- AR reconciliation by contact from #0 to #1: beginning balance, invoices, payments, memos and ending balance in
-- one row each. The caller adds " and ..." filters and ORDER BY.
select c.fldContactID, c.fldCompanyName, c.fldAccountNumber, isnull(e.FullName, 'None Assigned') as AcctMgr,
    isnull(bm.FullName, 'None Assigned') as BillMgr, isnull(pr.fldProfession, 'Not Specified') as Profession,
    isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = c.fldContactID and fldInvoiceDate < '{0}'), 0)
      - isnull((select sum(case when fldPaymentTypeID in (4, 5) then -fldPaymentAmount else fldPaymentAmount end) from tblPayment
                where fldPaymentContactID = c.fldContactID and fldPaymentDate < '{0}'), 0) as BeginningBalance,
    isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = c.fldContactID and fldInvoiceDate between '{0}' and '{1}'), 0) as Invoices,
    isnull((select sum(fldPaymentAmount) from tblPayment where fldPaymentContactID = c.fldContactID and fldPaymentTypeID = 1 and fldPaymentDate between '{0}' and '{1}'), 0) as Payments,
    isnull((select sum(case when fldPaymentTypeID in (4, 5) then -fldPaymentAmount else fldPaymentAmount end) from tblPayment
            where fldPaymentContactID = c.fldContactID and fldPaymentTypeID <> 1 and fldPaymentDate between '{0}' and '{1}'), 0) as Adjustments,
    isnull((select sum(fldInvoiceAmount) from tblInvoice where fldInvoiceContactID = c.fldContactID and fldInvoiceDate <= '{1}'), 0)
      - isnull((select sum(case when fldPaymentTypeID in (4, 5) then -fldPaymentAmount else fldPaymentAmount end) from tblPayment
                where fldPaymentContactID = c.fldContactID and fldPaymentDate <= '{1}'), 0) as EndingBalance
from tblContacts c
left join tblEmployees e on e.fldEmployeeID = c.fldAssignedEmpID
left join tblEmployees bm on bm.fldEmployeeID = c.fldBillingManagerID
left join valTblProfessions pr on pr.fldProfessionID = c.fldProfessionID
where c.fldContactID in (select fldInvoiceContactID from tblInvoice where fldInvoiceDate <= '{1}' union select fldPaymentContactID from tblPayment where fldPaymentDate <= '{1}')
