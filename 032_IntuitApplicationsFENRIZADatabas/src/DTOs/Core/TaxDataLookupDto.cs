/*
 * Lookup row for a tax data item, tied to a required ModuleID and an optional nullable CategoryID.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    public class TaxDataLookupDto
    {
        public long TaxDataID { get; set; }

        public string TaxDataName { get; set; }

        public string TaxDataDescription { get; set; }

        public long? CategoryID { get; set; }

        public string FieldIdentifier { get; set; }

        public long ModuleID { get; set; }
    }
}
