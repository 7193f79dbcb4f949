/*
 * Groups Persona entries with a personalMessage, an emailTemplate and sign-in and sign-up URLs.
 * The persona getter creates and stores an empty list whenever the field is null, so Add works on
 * a fresh instance.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class Invite
    {
        private List<Persona> _personas;
        public List<Persona> persona { 
            set
            {
                _personas = value;
            }
            get
            {
                return _personas ?? (_personas = new List<Persona>());
            }
        } 
        public string personalMessage { get; set; } 
        public EMailTemplate emailTemplate { get; set; } 
        public string signInUrl { get; set; } 
        public string signUpUrl { get; set; }
    }
}
