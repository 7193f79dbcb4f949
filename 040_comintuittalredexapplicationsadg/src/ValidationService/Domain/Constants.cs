/*
 * Shared constants for validation requests: a resource name, header names and values, and a JSON
 * template.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class Constants
    {
        public const String ADDR_STR = "addresses";

        public const String HEADER_INTUIT_LOCALE_KEY = "intuit_locale";
        public const String HEADER_INTUIT_LOCALE_VALUE = "en-US";
        
        public const String HEADER_VERIFY_LEVEL_KEY = "VerifyLevel";

        /// <summary>
        /// The doubled braces escape String.Format, so formatting "555" yields {"value":"555"}. The
        /// value is inserted without JSON escaping.
        /// </summary>
        public const string STRING_VALUE_JSON_FORMAT = "{{\"value\":\"{0}\"}}";
    }
}
