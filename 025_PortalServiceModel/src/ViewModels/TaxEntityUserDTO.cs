/*
 * Links a tax entity ID to a user ID, which is a string.
 */
namespace PortalServiceModel.ViewModels
{
    public class TaxEntityUserDTO
    {
        public int TaxEntity_ID { get; set; }
        public string User_ID { get; set; }

        public TaxEntityUserDTO() { }

    }
}
