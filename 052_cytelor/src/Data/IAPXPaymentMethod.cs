/*
 * Describes a stored APX payment method: its local and portal ids, method id, type, last digits,
 * expiry, account name and payer.
 */
namespace cytelor.Data
{
    public interface IAPXPaymentMethod
    {
        int ID { get; set; }
        string PaymentMethodID { get; set; }
        string PaymentType { get; set; }
        string FourDigitNum { get; set; }
        string ExpirationDate { get; set; }
        string AccountName { get; set; }
        string PayerID { get; set; }
        int PortalID { get; set; }
    }
}
