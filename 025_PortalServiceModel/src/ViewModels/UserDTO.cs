namespace PortalServiceModel.ViewModels
{
    /// <summary>
    /// A portal user as listed for a firm or a tax entity; ID is the string that TaxEntityUserDTO
    /// links by.
    /// </summary>
    public class UserDTO
    {
        public string ID { get; set; }
        public string Email { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }

        public UserDTO() { }
    }
}
