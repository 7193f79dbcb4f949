/*
 * JSON data contract for a realm. Realm lists are read into it, and
 * CreateRealmForAuthenticatedUser sends it with a display name and a product array.
 */
using System.Runtime.Serialization;
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.ADGCore.Domain;

namespace com.intuit.talredex.applications.adg.OIIGateway.OIIDomain
{
    [DataContract(Name = "Realm")]
    public class OIIRealm
    {
        [DataMember(Name = "realmId")]
        public string RealmId { get; set; }

        [DataMember(Name = "realmType")]
        public string RealmType { get; set; }

        [DataMember(Name = "realmName")]
        public string RealmName { get; set; }

        /// <summary>
        /// An array, although realm creation sends only one name.
        /// </summary>
        [DataMember(Name = "displayName")]
        public string[] DisplayName { get; set; }

        [DataMember(Name = "product")]
        public com.intuit.talredex.applications.adg.OIIGateway.Domain.OIIProduct[] Product { get; set; }
    }
}
