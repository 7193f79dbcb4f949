/*
 * Resource paths that are appended to a service base URL for each validation call.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class ResourceConstants
    {
        /// <summary>
        /// These are static fields rather than constants, so assigning one changes it for every
        /// user in the process.
        /// </summary>
        public static String PHYSICAL_ADDRESS_VALIDATION_RESOURCE_PATH = "/v2/physicaladdress";
        public static String BANK_ACCOUNT_VALIDATION_RESOURCE_PATH = "/v2/cdm/bankaccount";
        public static String BANK_ACCOUNT_LOOKUP_RESOURCE_PATH     = "/v2/lookups/banks";
        public static String EIN_VALIDATION_RESOURCE_PATH = "/v2/businessinfo/tin";
        public static String PHONE_NUMBER_VALIDATION_RESOURCE_PATH = "/v2/phone";
        public static String SSN_VALIDATION_RESOURCE_PATH = "/v2/lookups/ssn";
    }
}
