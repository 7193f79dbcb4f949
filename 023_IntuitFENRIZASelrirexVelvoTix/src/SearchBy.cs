/*
 * Three COM-visible search keys with the implicit values 0, 1 and 2; reordering them changes the
 * values callers pass.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    [ComVisibleAttribute(true)]
    [GuidAttribute("E22F333A-CCEE-4F14-B60E-2016ABBB4B39")]
    public enum SearchBy
    {
        ClientNumber,
        TaxPayerSocialSecurityNumber,
        TaxPayerName
    };
}
