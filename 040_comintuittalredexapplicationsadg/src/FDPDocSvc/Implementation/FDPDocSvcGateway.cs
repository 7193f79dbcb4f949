/*
 * Moves documents between local files or streams and a remote document service over HTTP. Uploads
 * serialize the Document metadata to JSON and post it with the content stream as a two-part
 * multipart body, then return the Location header of the response. Downloads copy a response into
 * a caller's stream, a file or a string, and configurePermissions PUTs a permission object and
 * returns the status as text. Every request builds its headers from AuthorizationHeader through
 * the lazily built simplerHttpClient, so AuthorizationHeader should be set before any call. The
 * filename overloads open a FileStream and pass it to the stream overloads.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Implementation
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Net.Http;
    using System.Text;
    using com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Domain;
    using com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Interface;

    public class FDPDocSvcGateway : IFDPDocSvcGateway
    {
        /// <summary>
        /// Appended to BaseUrl for uploads. configurePermissions writes the same prefix inline, so
        /// changing this constant does not affect it.
        /// </summary>
        private const string docResourcePath = "/v2/documents";

        /// <summary>
        /// Supplies BaseUrl for every request and Timeout for a client this class creates itself. A
        /// null config fails only when one of those values is first read.
        /// </summary>
        private FDPDocSvcConfiguration _config;
        private ISimplerHttpClient _simplerHttpClient;

        public FDPDocSvcGateway(FDPDocSvcConfiguration config)
        {
            _config = config;
        }

        /// <summary>
        /// Creates a client on first read and reuses it after that. A client assigned through the
        /// setter is used as given and never receives the configured timeout.
        /// </summary>
        public ISimplerHttpClient simplerHttpClient
        {
            get
            {
                if (_simplerHttpClient == null)
                {
                    _simplerHttpClient = new SimplerHttpClient();
                    _simplerHttpClient.Timeout = _config.Timeout;
                }
                return _simplerHttpClient;
            }
            set { _simplerHttpClient = value; }
        }

        public string AuthorizationHeader { get; set; }

        /// <summary>
        /// FileMode.Open makes a missing file throw before any request is sent. The using block
        /// closes the file whether the upload returns or throws.
        /// </summary>
        public string uploadDocument(string docFilename, Document document)
        {
            if(string.IsNullOrEmpty(docFilename))
            {
                throw new ArgumentNullException("docFilename");
            }
            using(Stream docStream = new FileStream(docFilename, FileMode.Open, FileAccess.Read))
            {
                return uploadDocument(docStream, document);
            }
        } //uploadDocument

        public string uploadDocument(Stream docStream, Document document)
        {
            if(docStream == null)
            {
                throw new ArgumentNullException("docStream");
            }
            // commonAttributes is checked here but not read here. A document without it is still
            // rejected before anything is sent.
            if(document == null || document.commonAttributes == null)
            {
                throw new ArgumentNullException("document or commonAttributes");
            }
            
            // The parts are joined by plain concatenation, so a BaseUrl that ends in a slash
            // produces a double slash before "v2".
            string resource = _config.BaseUrl + docResourcePath;

            string jsonDoc = JsonHelper.Serialize(document);

            // The JSON metadata part is added first and the content second. The content part is
            // always labelled application/pdf, whatever the stream holds.
            List<BodyPart> content = new List<BodyPart>();
            content.Add(new BodyPart(jsonDoc, "application/json"));
            content.Add(new BodyPart(docStream, "application/pdf")); // STREAM

            // Get authorization header
            IDictionary<string, string> headerInfo = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);

            // Send request
            var response = simplerHttpClient.PostMultiPart(resource, content, headerInfo);

            // return location 
            return response.Headers.Location.ToString();  // get the document location
        }

        // Get Document from FDP
        public String downloadDocumentSourceAsString(string url)
        {
            // The whole download is buffered in memory, so a large document costs its full size in
            // RAM.
            using (Stream stream = new MemoryStream())
            {
                downloadDocumentSource(url, stream);
                // The download leaves the position at the end of the stream. Without this rewind,
                // ReadToEnd would return an empty string.
                stream.Position = 0;
                // Decodes as UTF-8 unless a byte order mark at the start says otherwise.
                using (StreamReader reader = new StreamReader(stream, Encoding.UTF8))
                {
                    return reader.ReadToEnd();
                }
            }
        }

        /// <summary>
        /// FileMode.Create truncates an existing file or makes a new one. The target file therefore
        /// exists, possibly empty, even when the download throws.
        /// </summary>
        public void downloadDocumentSource(string url, string docFilename)
        {
            // null argument checks
            if (string.IsNullOrEmpty(docFilename))
            {
                throw new ArgumentNullException("docFilename");
            }

            using (Stream docStream = new FileStream(docFilename, FileMode.Create, FileAccess.Write))
            {
                downloadDocumentSource(url, docStream);
            }

            // Checked after the using block, so the file handle has already been released.
            if (!File.Exists(docFilename))
            {
                throw new Exception(string.Format("File ({0}) does not exist.", docFilename));
            }
        } // downloadDocumentSource

        public void downloadDocumentSource(string url, Stream docStream)
        {
            // Null argument checks
            if (string.IsNullOrEmpty(url))
            {
                throw new ArgumentNullException("url");
            }

            // Add the source path at the end of url if it is missing
            if (!url.Contains("/sources/"))
            {
                // For example, "…/documents/42" becomes "…/documents/42/sources/1". A URL that
                // already contains "/sources/" anywhere is sent unchanged.
                url = url + "/sources/1";
            }

            // Get Authorization Header
            IDictionary<String, string> headerInfo = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);

            // Make service call to get the Document Source
            simplerHttpClient.getStreamFromService(url, headerInfo, docStream); 
        }

        /// <summary>
        /// Unlike downloadDocumentSource, this fetches the URL exactly as given and adds no
        /// "/sources/" suffix. docFilename is checked before url, so when both are missing the
        /// error names docFilename.
        /// </summary>
        public void downloadDocument(string url, string docFilename)
        {
            // null argument checks
            if(string.IsNullOrEmpty(docFilename))
            {
                throw new ArgumentNullException("docFilename");
            }
            if(string.IsNullOrEmpty(url)) 
            {
                throw new ArgumentNullException("url");
            }
            // The file is created before the request is made, so a failed request leaves an empty
            // or partial file behind.
            using(Stream docStream = new FileStream(docFilename, FileMode.Create, FileAccess.Write))
            {
                // Get Authorization Header
                IDictionary<String, string> headerInfo = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
                // Make service call to get the document
                simplerHttpClient.getStreamFromService(url, headerInfo, docStream); 
   
            } //using
            if (!File.Exists(docFilename))
            {
                throw new Exception(string.Format("File ({0}) does not exist.", docFilename));
            }
        } //downloadDocument

        /// <summary>
        /// documentId is not checked. A null id formats as an empty segment, which gives
        /// "/v2/documents//permissions/{id}".
        /// </summary>
        public string configurePermissions(string documentId, DocumentPermission docPermission)
        {

            // Null check - document Permission
            if (docPermission == null)
            {
                throw new ArgumentNullException("docPermission");
            }
             // Null check - document Permission Id/Type/Permissions
            if (docPermission.id == null || docPermission.type == null || docPermission.permissions == null)
            {
                // If any one of id, type or permissions is null, this throws with the parameter
                // name "DocumentPermission".
                throw new ArgumentNullException("DocumentPermission");
            }
            
            // FDP Service Api
            string resource = _config.BaseUrl + string.Format("/v2/documents/{0}/permissions/{1}", documentId, docPermission.id);
  
            IDictionary<String, String> headerInfo = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);

            // makes the service call and returns the response status
            var response = simplerHttpClient.PutAsync(resource, docPermission, headerInfo);

            // This method does not check the status itself. Callers receive its text form and must
            // decide what counts as success.
            var statusCode = response.StatusCode;

            return statusCode.ToString();

        } // configurePermissions
    }
}
