/*
 * Data holders for a portal user (id, email and role) and for a saved payment method record.
 */
namespace cytelor.Business
{
    public class UserObject
    {
        public int Id { get; set; }
        public string Email { get; set; }
        public string Role { get; set; }
    }

    /// <summary>
    /// Everything except Id and IsDefault is kept as a string, including ExpirationDate, so no date
    /// parsing happens here.
    /// </summary>
    public class APXPaymentMethodObject
    {
        public int Id { get; set; }
        public string PaymentMethodId { get; set; }
        public string PaymentType { get; set; }
        public string FourDigitNum { get; set; }
        public string ExpirationDate { get; set; }
        public string AccountName { get; set;}
        public bool IsDefault { get; set; }
        public string PayerId { get; set; }
    }
}
