/*
 * Holds one EfOtherPayment row under an EfilingType: Efilingtype is the numeric link, EfilingType1
 * the parent object, and the parent's EfOtherPayments collection lists these rows; a new instance
 * holds 0 in Efilingtype.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfOtherPayment
    {
        public long Id { get; set; }
        public long Efilingtype { get; set; }
        public string Ofilingst { get; set; }
        public long? Ofilchkbox { get; set; }
        public long? Ofildonecb { get; set; }
        public long? Fefothrbd { get; set; }
        public string Fefothdued { get; set; }
        public string Fefotready { get; set; }
        public string Rpofilstdt { get; set; }
        public string Rpofilst { get; set; }

        public virtual EfilingType EfilingType1 { get; set; }
    }
}
