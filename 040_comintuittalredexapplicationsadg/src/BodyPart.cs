/*
 * Pairs a request body object with its media type string; both stay settable after construction.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway
{
    public class BodyPart
    {
        public BodyPart(object body, string mediaType)
        {
            this.Body = body;
            this.MediaType = mediaType;
        }

        public object Body { get; set; }
        public string MediaType { get; set; }
    }
}
