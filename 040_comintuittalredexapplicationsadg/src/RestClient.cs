/*
 * Sends one synchronous HTTP request with HttpWebRequest and returns the response body as a
 * string, with the status code passed back through an out parameter. MakeRequest builds and sends
 * the request. Its success path and its WebException path both hand the response to GetResponse,
 * so HTTP error statuses come back as ordinary results. Only failures that produce no response at
 * all propagate to the caller.
 */
using System;
using System.IO;
using System.Net;
using System.Text;

namespace com.intuit.talredex.applications.adg.RESTGateway
{
    static class RestClient
    {
        /// <summary>
        /// Every request carries this Content-Type, including requests that have no body.
        /// </summary>
        private static String ContentType = "application/json";

        public static String MakeRequest(String endpoint, HttpVerb method, String authorizationHeader, out HttpStatusCode statusCode, String resourceData = "")
        {
            try
            {
                HttpWebRequest httpWebRequest = (HttpWebRequest)WebRequest.Create(endpoint);
                httpWebRequest.Method = method.ToString();
                // The length starts at zero and is overwritten only when a POST or PUT actually
                // has a body to send.
                httpWebRequest.ContentLength = 0;
                httpWebRequest.ContentType = ContentType;
                // WebHeaderCollection.Add(string) takes a whole header line such as "Name: value"
                // and splits it itself.
                httpWebRequest.Headers.Add(authorizationHeader);


                // For other verbs, resourceData is ignored.
                if( method == HttpVerb.POST || method == HttpVerb.PUT )
                {
                    if( !String.IsNullOrEmpty(resourceData))
                    {
                        Byte [] rDataBytes = System.Text.Encoding.UTF8.GetBytes(resourceData);
                        // The length is the UTF-8 byte count, not the character count. For
                        // example, "é" is one character but 2 bytes.
                        httpWebRequest.ContentLength = rDataBytes.Length;
                        using(Stream stream = httpWebRequest.GetRequestStream())
                        {
                            stream.Write(rDataBytes, 0, rDataBytes.Length);
                        }
                    }
                }


                using (HttpWebResponse response = (HttpWebResponse)httpWebRequest.GetResponse())
                {
                    return GetResponse(response, out statusCode);
                }
            }
            catch (WebException ex)
            {
                // With no response (DNS failure, refused connection, timeout), there is no status
                // to report, so the original exception is rethrown.
                if (ex.Response == null)
                {
                    throw;
                }
                // A 4xx or 5xx status raises WebException but still carries a response, so its
                // body and status are returned like a success.
                return GetResponse((HttpWebResponse)ex.Response, out statusCode);
            }
        }

        /// <summary>
        /// Copies the status code before reading anything. If the response has no stream, the
        /// result stays an empty string. The stream is decoded by StreamReader, which defaults to
        /// UTF-8.
        /// </summary>
        private static String GetResponse(HttpWebResponse webResponse, out HttpStatusCode statusCode)
        {
            string result = String.Empty;

            statusCode = webResponse.StatusCode;
            using (Stream resStream = webResponse.GetResponseStream())
            {
                if (resStream != null)
                {
                    using (StreamReader reader = new StreamReader(resStream))
                    {
                        result = reader.ReadToEnd();
                    }
                }
            }
            return result;
        }
    }
}
