/*
 * A new payer ID string for the given tax entity.
 */
namespace PortalServiceModel.ViewModels
{
    public class UpdateAPXPayerIDDTO
    {
        public string PayerID { get; set; }
        public int TaxEntityID { get; set; }

        public UpdateAPXPayerIDDTO() { }
    }
}
