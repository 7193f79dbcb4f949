/*
 * Declares Benefit as a TaxModule whose TaxModuleType is fixed at eBenefit, so
 * Client.AttachTaxModule files it under Benefits.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class Benefit : TaxModule
    {
        public override long Id { get; set; }

        public override long Client { get; set; }

        public virtual Client Client1 { get; set; }

        public override TaxModuleEnum TaxModuleType
        {
            get { return TaxModuleEnum.eBenefit; }
        }
    }
}
