/*
 * Fetches an e-signature object by its numeric id through the injected HTTP client and returns the
 * response body as a stream for the caller to read.
 */
using cytelor.Http;
using PortalService.ServiceModel;
using System.IO;


namespace cytelor.Business
{
    public class ESignatureHandler : IESignatureHandler
    {

        private readonly IHttpClient http;

        public ESignatureHandler(IHttpClient http)
        {
            this.http = http;
        }

        public Stream Download(int esigID)
        {
            var response = this.http.Get(new GetESignatureObjectRequest
            {
                id = esigID
            });
            return response.Body;
        }
    }
}
