/*
 * A bare List of IRecord that also serves as IEFStatusTable.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.TableAccess
{
    internal class EFStatusTable : List<IRecord>, IEFStatusTable
    {
    }
}
