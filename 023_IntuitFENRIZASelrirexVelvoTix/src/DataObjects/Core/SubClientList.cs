/*
 * List of ISubClient exposed as ISubClientList; the explicit non-generic GetEnumerator returns the
 * list's own enumerator boxed as IEnumerator, so both interfaces enumerate the same items.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System.Collections;
    using System.Collections.Generic;

    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public class SubClientList : List<ISubClient>, ISubClientList
    {
        IEnumerator ISubClientList.GetEnumerator()
        {
            return (IEnumerator)this.GetEnumerator();
        }
    }
}
