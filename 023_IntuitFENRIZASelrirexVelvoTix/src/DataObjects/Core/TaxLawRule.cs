/*
 * Plain data holder implementing ITaxLawRule. It identifies a tax law by id, name, description and
 * version, ties it to a module id, and carries a field identifier and a ShowCheckMark flag, all
 * freely settable.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public class TaxLawRule : ITaxLawRule
    {
        #region ITaxLawRule

        public long TaxLawID { get; set; }

        public string TaxLawName { get; set; }

        public string TaxLawDescription { get; set; }

        public long ModuleID { get; set; }

        public long TaxLawVersion { get; set; }

        public bool ShowCheckMark { get; set; }

        public string FieldIdentifier { get; set; }

        #endregion
    }
}
