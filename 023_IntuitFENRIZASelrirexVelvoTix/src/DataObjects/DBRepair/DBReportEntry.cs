/*
 * Mutable key, caption, value and information strings for one report entry; all stay null until
 * set.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.DBRepair;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.DBRepair
{
    public class DBReportEntry : IDBReportEntry
    {
        public string Key { get; set; }
        public string Caption { get; set; }
        public string Value { get; set; }
        public string Information { get; set; }
    }
}
