/*
 * APX merchant profile ID, merchant ID and APX2 enabled flag, the same three fields that FirmDTO
 * holds.
 */
namespace PortalServiceModel.ViewModels
{
    public class UploadAPXInfoDTO
    {
        public string APXMerchantProfileID { get; set; }
        public string APXMerchantID { get; set; }
        public bool IsAPX2Enabled { get; set; }

        public UploadAPXInfoDTO() { }
    }
}
