/*
 * Holds snake-case identifiers for one payment: transaction history, payment method, merchant
 * profile and confirmation number.
 */
namespace PortalServiceModel.ViewModels
{
    public class APXPaymentInfo
    {
        public int ID { get; set; }
        public string transaction_history_id { get; set; }
        public string payment_method_id { get; set; }
        public string merchant_profile_id { get; set; }
        public string confirmation_number { get; set; }
        public bool transferSurcharge { get; set; }
        /// <summary>
        /// Amount and surcharge fee are strings, not numbers, so they must be parsed before any
        /// arithmetic.
        /// </summary>
        public string amount { get; set; }
        public string surchargeFee { get; set; }

        public APXPaymentInfo() { }

    }
}
