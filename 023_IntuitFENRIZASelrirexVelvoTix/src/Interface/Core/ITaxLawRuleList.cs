using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the ITaxLawRuleList.
    /// </summary>
    [ComVisible(true)]
    [Guid("81E00018-D8DA-4903-B1CC-FBFEF5CAB68D")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ITaxLawRuleList
    {
        /// <summary>
        /// Gets a Count.
        /// </summary>
        int Count
        {
            // This exposes Count, the indexer and Add only; there is no removal, so the list only
            // grows through this interface.
            get;
        }
        /// <summary>
        /// Gets a ITaxLawRule.
        /// </summary>
        /// <param name="index">Provides information about index.</param>
        ITaxLawRule this[int index]
        {
            get;
        }
        /// <summary>
        /// Adds a taxLawImpactRule.
        /// </summary>
        /// <param name="taxLawImpactRule">Provides information about taxLawImpactRule.</param>
        void Add(ITaxLawRule taxLawImpactRule);
    }
}
