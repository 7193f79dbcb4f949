/*
 * Carries a response code and message as a data contract. The only constructor takes both values,
 * so callers must supply them, though the public setters still allow later changes.
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIError
    {
        public OIIError(string responseCode, string responseMessage) 
        {
            ResponseCode = responseCode;
            ResponseMessage = responseMessage;
        }
        
        [DataMember(Name="responseCode")]
        public string ResponseCode { get; set;}

        [DataMember(Name="responseMessage")]
        public string ResponseMessage { get; set;}
    }
}
