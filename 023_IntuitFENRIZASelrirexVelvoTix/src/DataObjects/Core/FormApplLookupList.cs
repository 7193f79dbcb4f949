/*
 * List of IFormApplLookup entries exposed through IFormApplLookupList, with no added members.
 */
using System.Collections.Generic;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    public class FormApplLookupList : List<IFormApplLookup>, IFormApplLookupList
    {
    }
}
