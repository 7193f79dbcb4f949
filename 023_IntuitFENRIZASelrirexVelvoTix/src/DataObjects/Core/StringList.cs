/*
 * A string List exposed as IStringList, whose explicit non-generic GetEnumerator returns the
 * list's own enumerator.
 */
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    public class StringList: List<string>, IStringList
    {
        System.Collections.IEnumerator IStringList.GetEnumerator()
        {
            return base.GetEnumerator();
        }
    }
}
