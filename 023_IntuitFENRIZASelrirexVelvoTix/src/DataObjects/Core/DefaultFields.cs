/*
 * A string-to-string dictionary that serves as IDefaultFields, whose non-generic GetEnumerator
 * hands back the dictionary's own key-value enumerator.
 */
using System.Collections;
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    public class DefaultFields : Dictionary<string, string>, IDefaultFields
    {
        IEnumerator IDefaultFields.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
