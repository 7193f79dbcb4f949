/*
 * Carries a response code and response text as a data contract.
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;



namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIResponse
    {
        [DataMember(Name="responseCode")]
        public string ResponseCode { get; set; }

        [DataMemberAttribute(Name="responseText")]
        public string ResponseText { get; set; }

        /// <summary>
        /// Any non-null ResponseCode counts as an error, even an empty string. For example, null
        /// gives false and "UNKNOWN" gives true.
        /// </summary>
        public Boolean ResponseHasError()
        {
            return !(ResponseCode == null);
        }
    }
}
