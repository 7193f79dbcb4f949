/*
 * Carries a payment's QuickBooks fields plus display helpers; Selected and Exception are set by
 * callers, and the read-only properties are computed on every read.
 */
using LinqLayer;
using System;

namespace QuickBooksOnline.DTO
{
    public class PaymentDTO
    {
        #region Properties
        public string Id { get; set; }
        public string SyncToken { get; set; }
        public DateTime TxnDate { get; set; }
        public InvoiceLineItemDTO[] Line { get; set; }
        public QBOReferenceTypeDTO CustomerRef { get; set; }
        public QBOReferenceTypeDTO ARAccountRef { get; set; }
        public QBOReferenceTypeDTO DepositToAccountRef { get; set; }
        public QBOReferenceTypeDTO PaymentMethodRef { get; set; }
        public string PaymentRefNum { get; set; }
        public double TotalAmt { get; set; }
        /// <summary>
        /// Reads CustomerRef.Name, so CustomerRef must be set before this is read.
        /// </summary>
        public string CustomerName { get { return CustomerRef.Name; } }
        public string Exception { get; set; }
        public bool Selected { get; set; }
        public bool PreviouslySyncd
        {
            get
            {
                // Calls LinqLayer.Utility.PaymentExistsInOTP with Id on every read; the answer is
                // not cached.
                return LinqLayer.Utility.PaymentExistsInOTP(Id);
            }
        }

        /// <summary>
        /// The "c2" format gives currency with two decimals in the current culture, for example
        /// 1234.5 as $1,234.50 under en-US.
        /// </summary>
        public string PaymentAmountString { get { return TotalAmt.ToString("c2"); } }
        #endregion Properties
    }
}
