/*
 * COM-visible enumeration of tax return types, each tagged with a short code in a Description
 * attribute.
 */
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace BribeBex.SharedInterfaces
{
    [ComVisible(true)]
    [Guid("DA946971-4878-4EA8-B617-C40BAA1ADFC7")]
    public enum TaxModule
    {
        /// <summary>
        /// Enums.GetEnumDescription&lt;TaxModule&gt; turns a case-insensitive member name into this
        /// code; for example, individual gives IND.
        /// </summary>
        [Description("DEFAULT")]
        Default,
        [Description("IND")]
        Individual,
        [Description("PAR")]
        Partnership,
        [Description("COR")]
        Corporate,
        [Description("SCO")]
        SCorporate,
        [Description("FID")]
        Fiduciary,
        [Description("EXM")]
        ExemptOrg,
        [Description("EST")]
        Estate,
        [Description("GFT")]
        Gift,
        [Description("BFT")]
        BenefitPlan
    }
}
