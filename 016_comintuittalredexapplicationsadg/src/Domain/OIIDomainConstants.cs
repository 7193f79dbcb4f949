/*
 * Groups the shared strings for security levels and channel types; they are static fields, not
 * consts, so they are read at run time.
 */
namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    public class OIIDomainConstants
    {
        public static string SECURITY_LEVEL_LOW = "LOW";

        public static string SECURITY_LEVEL_HIGH = "HIGH";

        public static string CHANNEL_TYPE_EMAIL = "email";

        public static string CHANNEL_TYPE_SMS = "sms";
    }
}
