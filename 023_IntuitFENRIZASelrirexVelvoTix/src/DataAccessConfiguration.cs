/*
 * Settings holder filled by callers. DBLocation, EncryptionKey, BusyTimeOut and TaxYear open the
 * SQLite layer, while TaxProg, DDRId and TaxYear go to each ClientAccess.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;

    public class DataAccessConfiguration : IDataAccessConfiguration
    {
        public string DBLocation { get; set; }

        public string EncryptionKey { get; set; }

        public string TaxProg { get; set; }

        public string TaxYear { get; set; }

        public string DDRId { get; set; }

        public int BusyTimeOut { get; set; }
    }
}
