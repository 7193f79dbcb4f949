/*
 * A bare List of IEFPartnerSyncData that also satisfies IEFPartnerSyncDataList.
 */
using System.Collections.Generic;

using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.PartnerSync
{
    internal class EFPartnerSyncDataList : List<IEFPartnerSyncData>, IEFPartnerSyncDataList
    {
    }
}
