/*
 * Abstract base for tax modules. Each subclass supplies a fixed module type plus numeric Id and
 * Client values.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public abstract class TaxModule
    {
        public abstract TaxModuleEnum TaxModuleType { get; }
        public abstract long Id { get; set; }
        public abstract long Client { get; set; }
    }
}
