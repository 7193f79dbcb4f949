/*
 * Holds a realmId, a type and a list of Role entries. The role getter creates and keeps an empty
 * list on first read, so callers can add roles without any setup.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class Invitation
    {
        public string realmId { get; set; }
        private List<Role> _roles;
        public List<Role> role { 
             set
             {
                _roles = value;
             }
             get
             {
                 return _roles ?? (_roles = new List<Role>());
             }
             } 

        public string type { get; set; }

    }
}
