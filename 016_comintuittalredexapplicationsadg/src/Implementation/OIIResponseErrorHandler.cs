/*
 * Turns every failed HTTP response into an OIIException. It reads the response body as text, tries
 * to parse it as a JSON OIIError, and falls back to wrapping the raw text when parsing fails.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Json;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using Spring.Http;
using Spring.Http.Client;
using Spring.Rest.Client.Support;
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Implementation
{
    class OIIResponseErrorHandler : DefaultResponseErrorHandler
    {
        public override void HandleError(Uri requestUri, HttpMethod requestMethod, IClientHttpResponse response)
        {
            OIIError error = CreateOIIError(response.Body);
            throw new OIIException(response.StatusCode, response.StatusDescription, error);
        }

        private OIIError CreateOIIError(Stream stream)
        {
            OIIError error = null;

            // The body is read into a string first, so the same text can be parsed and also reused
            // in the fallback below.
            string strStream = Utilities.StreamToString(stream);

            var ser = new DataContractJsonSerializer(typeof(OIIError));
            try
            {
                error = (OIIError)ser.ReadObject(Utilities.StringToStream(strStream));
            }
            catch (Exception)
            {
                // Any parse failure yields an error with code "UNKNOWN" and the raw body text, so
                // the handler still throws OIIException rather than a parsing exception.
                error = new OIIError("UNKNOWN", strStream);
            }

            return error;
        }
    }
}
