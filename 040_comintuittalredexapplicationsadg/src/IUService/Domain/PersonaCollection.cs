/*
 * Wraps a list of Persona objects whose getter supplies and stores an empty list when the field is
 * null. Unlike its neighbouring types, this class has no ExcludeNull attribute.
 */
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    public class PersonaCollection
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
    }
}
