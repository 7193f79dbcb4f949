/*
 * Currency code and locale of a payments account; DataMember maps each property to a lower-case
 * wire name.
 */
using System.Runtime.Serialization;
using System.Web.Script.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain
{
    [DataContract]
    public class QBAccountPreferences
    {
        [DataMember(Name="currencyCode")]
        public string CurrencyCode { get; set; }
        [DataMember(Name="locale")]
        public string Locale { get; set; }
    }
}
