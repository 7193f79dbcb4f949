/*
 * Holds one persona: user and persona ids with their pseudonym counterparts, an email, a name, a
 * type, and fullName and role lists. Both list getters create and keep an empty list when the
 * backing field is null, even after a null was assigned, so the lists read as empty rather than
 * null. email has no such default and can be null.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class Persona 
    {
        public string realmId { get; set; }
        private List<FullName> _fullNames;
        public List<FullName> fullName { 
            set
            {
                _fullNames = value;
            }
            get
            {
                return _fullNames ?? (_fullNames = new List<FullName>());
            }
        } 
        public string personaName { 
            get; 
            set;
        }
        public EMail email { get; set; }
        public string userId { get; set; }
        public string userIdPseudonym { get; set; }
        public string personaId { get; set; }
        public string personaIdPseudonym { get; set; }
        public string personaType { get; set; }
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

    }
}
