/*
 * Describes one error returned by the validation service. MoreInfo can carry a
 * ValidationErrorDetail that names the violated constraint and its location.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    [ExcludeNull]
    public class Error
    {
        public string detail { get; set; }
        public string message { get; set; }
        public string type { get; set; }
        public MoreInfo moreInfo { get; set;}

        public class MoreInfo
        {
            public ValidationErrorDetail validationErrorDetail { get; set; }
        }

        /// <summary>
        /// ValidationResult also uses this type to list field-level validation errors.
        /// </summary>
        public class ValidationErrorDetail
        {
            public string constraint { get; set; }
            public string location { get; set; }
        }


    }
}
