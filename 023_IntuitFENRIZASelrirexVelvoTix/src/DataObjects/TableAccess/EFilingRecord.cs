/*
 * A row identifying an e-filing by client, id, EF id and instance, readable anywhere but set only
 * within this assembly.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.TableAccess
{
    internal class EFilingRecord : IEFilingRecord
    {
        public string ClientNum { get; internal set; }

        public string EFId { get; internal set; }

        public long Id { get; internal set; }

        public string InstanceId { get; internal set; }
    }
}
