namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// Payment method id and name; Type is CREDIT_CARD or NON_CREDIT_CARD.
    /// </summary>
    public class PaymentMethodDTO
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string Type { get; set; }
    }
}
