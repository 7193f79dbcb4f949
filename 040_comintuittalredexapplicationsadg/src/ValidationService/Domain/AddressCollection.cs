/*
 * Holds a list of Address results together with their count. The count is a string, not a number.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    [ExcludeNull]
    public class AddressCollection
    {
        public List<Address> address { get; set; }
        public string count { get; set; }
    }
}
