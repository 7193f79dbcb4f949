using System.Collections.Generic;

namespace PortalServiceModel.Classes
{
    /// <summary>
    /// A firm's client on the portal: documents, invoices and users hang off its ID.
    /// </summary>
    public class TaxEntity
    {
        public int ID { get; set; }
        public string FileAs { get; set; }
        public string PrintAs { get; set; }
        public long Firm_AccountNumber { get; set; }
        public Firm Firm { get; set; }
        public ICollection<TaxEntityUser> TaxEntityUsers { get; set; }
        public ICollection<Document> Documents { get; set; }
    }
}
