/*
 * A List of ITaxLawRule exposed as ITaxLawRuleList, adding no members.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System.Collections.Generic;

    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public  class TaxLawRuleList : List<ITaxLawRule>,ITaxLawRuleList
    {

    }
}
