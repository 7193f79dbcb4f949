/*
 * Declares invoice sync with the portal. The PDF is passed as a stream factory, and upload returns
 * the portal invoice id.
 */
using cytelor.Data;
using System;
using System.IO;

namespace cytelor.Business
{
    public interface IInvoiceHandler
    {
        int Upload(IInvoice invoice, Func<Stream> pdf);
        void Update(IInvoice invoice, Func<Stream> pdf);
        void Delete(int portalInvoiceID);
        Stream Download(int portalInvoiceID);
    }
}
