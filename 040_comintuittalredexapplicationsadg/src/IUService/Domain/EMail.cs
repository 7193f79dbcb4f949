/*
 * Holds one email address with its status, type and id. primary is a non-nullable flag that
 * defaults to false.
 */
using System;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class EMail
    {
        public string status { get; set; }
        public Boolean primary { get; set; }
        public string address { get; set; }
        public string id { get; set; }
        public string type { get; set; }
    }
}
