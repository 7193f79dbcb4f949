namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// A customer as listed for sync: its id and sync token, and the names it is matched by.
    /// </summary>
    public class ContactDTO
    {
        public string Id { get; set; }
        public string SyncToken { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string DisplayName { get; set; }
        public string CompanyName { get; set; }
        public bool Active { get; set; }
    }
}
