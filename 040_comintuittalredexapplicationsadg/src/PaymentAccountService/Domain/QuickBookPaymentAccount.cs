/*
 * One payments account as listed by PASGateway.GetPaymentAccounts: number, realm, status,
 * preferences and business details, with DataMember naming each field on the wire.
 */
using System.Runtime.Serialization;
using System.Web.Script.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain
{
    public class QuickBookPaymentAccount
    {
        [DataMember(Name="accountNumber")]
        public string AccountNumber { get; set; }
        [DataMember(Name="realmId")]
        public string RealmId { get; set; }
        [DataMember(Name="status")]
        public string Status { get; set; }
        [DataMember(Name="AccountPreferences")]
        public QBAccountPreferences AccountPreferences { get; set; }
        [DataMember(Name="BusinessInfo")]
        public BusinessInfo BusinessInfo { get; set; }
    }
}
