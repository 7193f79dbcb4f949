/*
 * Input for creating a tax entity's payment method: it has every field of APXPaymentMethodDTO
 * except ID.
 */
namespace PortalServiceModel.ViewModels
{
    public class CreateAPXPaymentMethodDTO
    {
        public int TaxEntityID { get; set; }
        public string PaymentMethodID { get; set; }
        public string PaymentType { get; set; }
        public string FourDigitNum { get; set; }
        /// <summary>
        /// The expiry is a plain string, and no format is enforced here.
        /// </summary>
        public string ExpirationDate { get; set; }
        public string AccountName { get; set; }
        public string PayerID { get; set; }
        public bool? IsCreditCard { get; set; }

        public CreateAPXPaymentMethodDTO() { }
    }
}
