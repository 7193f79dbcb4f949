namespace PortalServiceModel.ViewModels
{
    public class AddUserToTaxEntityDTO
    {
        public string Email { get; set; }
        public int TaxEntityID { get; set; }
    }
}
