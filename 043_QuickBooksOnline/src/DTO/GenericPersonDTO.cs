namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// Person data shared by customers and employees. Phones and email are kept as plain strings.
    /// </summary>
    public class GenericPersonDTO
    {
        public string Id { get; set; }
        public string SyncToken { get; set; }
        public string GivenName { get; set; }
        public string MiddleName { get; set; }
        public string FamilyName { get; set; }
        public string DisplayName { get; set; }
        public string PrintOnCheckName { get; set; }
        public bool Active { get; set; }
        public string PrimaryPhone { get; set; }
        public string Mobile { get; set; }
        public string PrimaryEmailAddr { get; set; }
    }
}
