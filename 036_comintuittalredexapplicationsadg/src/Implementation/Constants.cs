/*
 * Shared string and number constants: composite-format message templates, fully qualified gateway
 * type names, XML fragments and element names, a content type and the compression threshold.
 */
using Spring.Http.Client;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public class Constants
    {
        // exception messages
        public const string EXCEPTION_ADGACSServerNotFound = "The ACS server at address {0} was not found";
        public const string EXCEPTION_ADGServerNotFound = "The server at address {0} was not found";
        public const string EXCEPTION_ADGPDSServerNotFound = "The PDS server at address {0} was not found";
        public const string EXCEPTION_ADGBadOutputMessageException = "Bad output message formatting: {0}";
        public const string EXCEPTION_ADGInvalidInputException = "Invalid input: {0}";
        public const string EXCEPTION_ADGTimeoutException = "There was a timeout calling the address {0}";
        /// <summary>
        /// Takes two placeholders: the address first, then the response.
        /// </summary>
        public const string EXCEPTION_ADGUnknwonResponseException = "The server at address {0} returned an unknown response: {1}";


        /// <summary>
        /// Fully qualified type names, so they must change if those gateway classes move or are
        /// renamed.
        /// </summary>
        public const string TYPE_NAME_PDSGateway = "com.intuit.talredex.applications.adg.PDSGateway.Implementation.PDSGateway";
        public const string TYPE_NAME_ACSGateway = "com.intuit.talredex.applications.adg.ACSGateway.Implementation.ACSGateway";
        
        
        /// <summary>
        /// Format templates whose {0} is filled with the posted content or error text.
        /// </summary>
        public const string POST_RESULTS = "<postresults>{0}</postresults>";
        public const string POST_SKIPPED = "SKIPPED";
        public const string POST_ERROR = "<error>{0}</error>";
        
        
        public const string CONTENTTYPE_MULTIPART_FORM_DATA = "multipart/form-data";


        public const string XML_Name = "name";
        public const string XML_Email = "email";
        public const string XML_LastModified = "lastModified";
        public const string XML_Error = "error";
        /// <summary>
        /// Size in bytes used as the default MinCompressionSize by both gzip converters. Bodies of
        /// at least this size are compressed, so 1024 bytes is compressed and 1023 is not.
        /// </summary>
        public const int COMPRESSION_DEFAULT_THRESHOLD = 1024;



    }
}
