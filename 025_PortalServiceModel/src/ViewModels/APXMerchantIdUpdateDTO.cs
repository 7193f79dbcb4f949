/*
 * Request body holding a single merchant ID string to update.
 */
namespace PortalServiceModel.ViewModels
{
    public class APXMerchantIdUpdateDTO
    {
        public string MerchantID { get; set; }

        public APXMerchantIdUpdateDTO() { }

    }
}
