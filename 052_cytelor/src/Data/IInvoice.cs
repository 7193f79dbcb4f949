using System;
using LinqLayer;

namespace cytelor.Data
{
    /// <summary>
    /// Represents an invoice.
    /// </summary>
    public interface IInvoice
    {
        #region Properties
        /// <summary>
        /// Client's Office portal id
        /// </summary>
        int PortalID { get; set; }

        /// <summary>
        /// InvoiceNumber is the number shown to clients; InvoiceID is the record key.
        /// </summary>
        int InvoiceNumber { get; set; }

        int InvoiceID { get; set; }
        DateTime InvoiceDate { get; set; }
        /// <summary>
        /// Invoice_Total and Balance are doubles, so compare them with a tolerance.
        /// </summary>
        Double Invoice_Total { get; set; }
        Double Balance { get; set; }

        int ContactID { get; set; }

        #endregion
    }
}
