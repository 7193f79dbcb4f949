// support library
using log4net;

// project library
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects
{
    /// <summary>
    /// A mutable data holder: every property has a public setter and stays null or zero until
    /// assigned.
    /// </summary>
    public class ClientInfo : IClientInfo
    {
        public string ClientNum { get; set; }

        public Client Client { get; set; }

        public int RecordSize { get; set; }

        public int MinDBSize { get; set; }

        public int ClientClassId { get; set; }

        /// <summary>
        /// Kept as a raw JSON string; nothing here parses or checks it.
        /// </summary>
        public string ClientInfoJSON { get; set; }

    }
}
