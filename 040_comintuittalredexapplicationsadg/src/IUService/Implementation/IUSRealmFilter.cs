/*
 * Builds the query parameters for a bulk realm lookup. Each of the three filter values is held in
 * a property, and GetUserRealmFilter packs them under fixed parameter names into a
 * NameValueCollection that IUServiceGateway.GetUserRealm sends as the query string.
 */
using com.intuit.talredex.applications.adg.RESTGateway.IUService.Interface;
using System.Collections.Specialized;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Implementation
{
    public class IUSRealmFilter : IIUSRealmFilter
    {
        private const string realmIdRealmFilterParam = "realmIdRealmFilter";
        private const string businessRoleRealmFilterParam = "businessRoleRealmFilter";
        private const string offeringIdGrantFilterParam = "offeringIdGrantFilter";
        
        private string _RealmIdRealmFilter;
        private string _BusinessRoleRealmFilter;
        private string _OfferingIdGrantFilter;

        public string RealmIdRealmFilter
        {
            get
            {
                // An unset or null value reads back as "ALL", so the realm-id filter is never null
                // in the query.
                return _RealmIdRealmFilter?? "ALL";
            }
            set
            {
                _RealmIdRealmFilter = value;
            }
        }

        public string BusinessRoleRealmFilter
        {
            get
            {
                // An unset or null value reads back as "ADMIN".
                return _BusinessRoleRealmFilter ?? "ADMIN";
            }
            set
            {
                _BusinessRoleRealmFilter = value;
            }
        }

        public string OfferingIdGrantFilter
        {
            get
            {
                // No default here: when unset, the offering filter goes into the query with a null
                // value.
                return _OfferingIdGrantFilter;
            }
            set
            {
                _OfferingIdGrantFilter = value;
            }
        }
        
        public NameValueCollection GetUserRealmFilter()
        {
            // The properties are read rather than the fields, so their defaults apply; e.g. a new
            // filter yields realmIdRealmFilter=ALL and businessRoleRealmFilter=ADMIN.
            NameValueCollection retVal = new NameValueCollection
                {
                    {realmIdRealmFilterParam, RealmIdRealmFilter},
                    {businessRoleRealmFilterParam, BusinessRoleRealmFilter},
                    {offeringIdGrantFilterParam, OfferingIdGrantFilter}
                };

            return retVal;
        }

    }
}
