using LinqLayer;

namespace cytelor.Data
{
    /// <summary>
    /// Represents a payment applied to an invoice.
    /// </summary>
    public interface IPaymentInvoice
    {
        #region Properties

        /// <summary>
        /// Client's Office portal id
        /// </summary>
        int PortalID { get; set; }

        /// <summary>
        /// Links a payment to an invoice; PIAmount is the share of the payment applied there.
        /// </summary>
        int PIInvoiceID { get; set; }

        int PIPaymentID { get; set; }

        /// <summary>
        /// Uses decimal, while the invoice totals are doubles, so convert before comparing them.
        /// </summary>
        decimal PIAmount { get; set; }

        #endregion
    }
}
