namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// Tax code read from the service.
    /// </summary>
    public class TaxCodeDTO
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public bool Taxable { get; set; }
        public bool Active { get; set; }
    }
}
