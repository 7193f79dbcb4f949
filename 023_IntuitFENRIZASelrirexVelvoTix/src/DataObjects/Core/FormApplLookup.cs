/*
 * Holds a form application name and a field identifier as a settable IFormApplLookup.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    public class FormApplLookup : IFormApplLookup
    {
        public string FormApplName { get; set; }
        public string FieldIdentifier { get; set; }
    }
}
