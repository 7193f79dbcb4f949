namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// A customer with its phones, addresses and open balance, as read from the service.
    /// </summary>
    public class FullContactDTO : GenericPersonDTO
    {
        public string Title { get; set; }
        public string CompanyName { get; set; }
        public string AlternatePhone { get; set; }
        public string Fax { get; set; }
        public string WebAddr { get; set; }
        public AddressDTO BillAddr { get; set; }
        public double Balance { get; set; }
    }
}
