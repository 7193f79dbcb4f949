namespace PortalServiceModel.ViewModels
{
    /// <summary>
    /// A new tax entity (a client of the firm) from a desktop contact; phone numbers hold digits
    /// and a leading + only.
    /// </summary>
    public class CreateTaxEntityDTO
    {
        public string FileAs { get; set; }
        public string PrintAs { get; set; }
        public long Firm_AccountNumber { get; set; }
        public string APXPayerID { get; set; }
        public string ContactAccountNumber { get; set; }
        public string State { get; set; }
        public string Email { get; set; }
        public string Website { get; set; }
        public string Facebook { get; set; }
        public string LinkedIn { get; set; }
        public string Twitter { get; set; }
        public string WorkPhone { get; set; }
        public string HomePhone { get; set; }
        public string Fax { get; set; }
        public string MobilePhone { get; set; }
        public string AltPhone { get; set; }
        public string InternationalPhone { get; set; }
        public bool APXSurchargeClient { get; set; }

        public CreateTaxEntityDTO() { }
    }
}
