/*
 * Holds date-time formats: UTC_Composite is a composite string for string.Format, and the other
 * two are custom patterns for ToString.
 */
namespace AlneBex.ServiceModel.Constants
{
    public class DateTimeFormatConstant
    {
        public const string UTC_Composite = "{0:yyyyMMddHHmmss}Z+00:00";
        public const string UTC_FullDateAndTime = "yyyyMMddHHmmssfff'Z'zzz";
        public const string FullDate_TwentyFourHrTime = "yyyy-MM-dd HH:mm:ss.fff";
    }
}
