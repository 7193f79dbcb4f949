/*
 * Wraps a list of Realm objects. The realm getter creates and stores an empty list whenever the
 * field is null, so reading it never yields null.
 */
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class IUSRealmInfo {
        private List<Realm> _realm;        
        public List<Realm> realm {
            set
            {
                _realm = value;
            }
            get
            {
                return _realm ?? (_realm = new List<Realm>());
            }
        }
    }
}
