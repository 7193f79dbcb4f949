/*
 * Declares payment sync with the portal and retrieval of new portal payments. Create and Update
 * take a function that maps each invoice to a factory for its PDF stream. On Update that function
 * defaults to null.
 */
using cytelor.Data;
using System;
using System.Collections.Generic;
using System.IO;

namespace cytelor.Business
{
    public interface IPaymentHandler
    {
        int Create(IPaymentInvoice payment, int contactID, string paymentInfo, string paymentSource, Func<IInvoice, Func<Stream>> InvoicePDFStream);
        void Update(IPaymentInvoice payment, int contactID, string paymentInfo, string paymentSource, Func<IInvoice, Func<Stream>> InvoicePDFStream = null);
        void Delete(int PaymentPortalID);

        List<PaymentObject> GetAllNewPayments();
        List<PaymentObject> GetNewPortalPaymentsWithIDs(List<int> portalIDs);
    }
}
