/*
 * Holds one role with its id, type and name, all of them optional strings.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class Role 
    {
        public string roleId { get; set; } 
        public string roleType { get; set; } 
        public string name { get; set; } 
    }
}
