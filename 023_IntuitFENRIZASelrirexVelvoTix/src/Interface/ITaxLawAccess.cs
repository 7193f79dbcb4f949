/*
 * A COM contract for tax law rules grouped by a module character. It reads every rule, or the
 * version, for a module, and writes a list back with AddOrUpdateTaxLawRulesByModule, which returns
 * a bool. The first two getters return the types it uses.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("185539A6-A4F6-41EA-B389-1DED905DD871")]
    public interface ITaxLawAccess
    {
        ITaxLawRule GetTaxLawRule();

        ITaxLawRuleList GetTaxLawRuleList();

        ITaxLawRuleList GetAllTaxLawRulesByModule(string moduleChar);

        string GetTaxLawVersionByModule(string moduleChar);

        bool AddOrUpdateTaxLawRulesByModule(ITaxLawRuleList taxLawRules, string moduleChar);

        void EnableSave();
    }
}
