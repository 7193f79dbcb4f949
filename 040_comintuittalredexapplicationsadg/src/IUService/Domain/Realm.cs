/*
 * Holds one realm: a realmId and realmType plus three lists, displayName, persona and grant. Each
 * list getter creates and stores an empty list when its field is null, including after a setter
 * assigns null. As a result, none of the three lists ever reads as null.
 */
using System;
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class Realm {
        public string realmId { get; set; }
        public string realmType { get; set; }
        private List<String> _displayName;
        public List<String> displayName {
            set
            {
                _displayName = value;
            }
            get
            {
                return _displayName ?? (_displayName = new List<string>());
            }
        } 
        private List<Persona> _persona;
        public List<Persona> persona {
            set
            {
                _persona = value;
            }
            get
            {
                return _persona ?? (_persona = new List<Persona>());
            }
        } 
        private List<Grant> _grant;
        public List<Grant> grant {
            set
            {
                _grant = value;
            }
            get
            {
                return _grant ?? (_grant = new List<Grant>());
            }
        }
    }
}
