/*
 * The tax entity ID whose payment methods are requested.
 */
namespace PortalServiceModel.ViewModels
{
    public class GetAPXPaymentMethodsDTO
    {
        public int TaxEntityID { get; set; }

        public GetAPXPaymentMethodsDTO() { }
    }
}
