/*
 * A string-to-string Dictionary exposed through IStringDictionary, adding no members of its own.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System.Collections.Generic;

    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public  class StringDictionary : Dictionary<string, string>, IStringDictionary
    {
    }
}
