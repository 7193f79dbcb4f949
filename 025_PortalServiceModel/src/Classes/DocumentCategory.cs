/*
 * A firm-defined document category, linked to its Firm by Firm_AccountNumber, a long like
 * Firm.AccountNumber.
 */
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Classes
{
    public class DocumentCategory
    {
        public int ID { get; set; }
        public long Firm_AccountNumber { get; set; }
        public string Description { get; set; }
    }
}
