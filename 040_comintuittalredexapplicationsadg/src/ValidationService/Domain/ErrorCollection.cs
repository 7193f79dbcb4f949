/*
 * Wraps a list of Error objects, and is marked ExcludeNull.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    [ExcludeNull]
    public class ErrorCollection
    {
        public List<Error> Errors { get; set; }
    }
}
