using System.Web;

namespace com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Domain
{
    /// <summary>
    /// This class holds the response expected from rest services.
    /// defines a documentUrl variable which holds the shortUrl for the generated pdf
    /// </summary>
    public class PDFAccessInfo
    {
        /// <summary>
        /// Service response for the request to create a shortUrl for the pdf. 
        /// Holds the shortUrl to the generated pdf.
        /// </summary>
        public string documentUrl { get; set; }
    }
}
