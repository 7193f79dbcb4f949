/*
 * Tax entity and payment method to delete; here the method ID is an int.
 */
namespace PortalServiceModel.ViewModels
{
    public class DeleteAPXPaymentMethodsDTO
    {
        public int TaxEntityID { get; set; }
        public int PaymentMethodID { get; set; }

        public DeleteAPXPaymentMethodsDTO() { }
    }
}
