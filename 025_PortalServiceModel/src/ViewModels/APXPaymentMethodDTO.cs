/*
 * A saved payment method tied to a tax entity: its type, four-digit number, expiry, account name
 * and payer.
 */
namespace PortalServiceModel.ViewModels
{
    public class APXPaymentMethodDTO
    {
        public int ID { get; set; }
        public int TaxEntityID { get; set; }
        public string PaymentMethodID { get; set; }
        public string PaymentType { get; set; }
        public string FourDigitNum { get; set; }
        public string ExpirationDate { get; set; }
        public string AccountName { get; set; }
        public string PayerID { get; set; }
        /// <summary>
        /// Nullable, so null means the kind was not given, which is distinct from false.
        /// </summary>
        public bool? IsCreditCard { get; set; }

        public APXPaymentMethodDTO() { }
    }
}
