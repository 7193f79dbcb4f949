/*
 * A list of strings exposed through IKiddieClientList, with no members of its own.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System.Collections.Generic;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public class KiddieClientList : List<string>, IKiddieClientList
    {
        public KiddieClientList()
        {
        }
    }
}
