using System;
using cytelor.Data;

namespace cytelor.Proxy.Configuration {
    /// <summary>
    /// The invoice's number and amounts as the portal takes them (the entity holds them as an object
    /// and decimals, read-only).
    /// </summary>
    public class InvoiceProxyConfiguration : ProxyConfiguration<IInvoice, global::LinqLayer.Invoice> {
        public InvoiceProxyConfiguration() {
            Map(x => x.InvoiceNumber, x => Convert.ToInt32(x.InvoiceNumber ?? 0), (x, value) => { throw new NotSupportedException("The invoice number is read-only."); });
            Map(x => x.Invoice_Total, x => (double)x.Invoice_Total, (x, value) => { throw new NotSupportedException("The invoice total is read-only."); });
            Map(x => x.Balance, x => (double)x.Balance, (x, value) => { throw new NotSupportedException("The invoice balance is read-only."); });
        }
    }
}
