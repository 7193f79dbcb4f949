/*
 * Makes a List of IClientInfo serve as IClientInfoList, routing that interface's non-generic
 * GetEnumerator to the list's own enumerator.
 */
using System.Collections;
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects
{
    public class ClientInfoList : List<IClientInfo>, IClientInfoList
    {
        IEnumerator IClientInfoList.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
