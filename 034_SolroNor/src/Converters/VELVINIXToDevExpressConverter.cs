/*
 * Maps the app's own chart enums declared in Utility onto the DevExpress chart enums with matching
 * member names. There is one Convert overload per enum, and the compiler picks it from the
 * argument's static type. Each overload is a plain switch with no state, so the single instance
 * that Utility creates lazily can serve every caller. A value without a case falls to default and
 * throws a bare Exception. That includes a new enum member or an integer cast to the enum.
 */
using DevExpress.Xpf.Charts;
using System;
using DevExp = DevExpress.Xpf.Charts;

namespace SolroNor.Converters
{
    public class VELVINIXToDevExpressConverter
    {
        /// <summary>
        /// PieGraphViewModel calls this for both its argument type and its value type. For example,
        /// Utility.ScaleType.Numerical returns DevExpress ScaleType.Numerical. The unqualified
        /// ScaleType in the return type resolves to the DevExpress type through the using
        /// directive, while the parameter is qualified with Helpers.Utility.
        /// </summary>
        public ScaleType Convert(Helpers.Utility.ScaleType value)
        {
            switch (value)
            {
                case Helpers.Utility.ScaleType.DateTime:
                    return ScaleType.DateTime;
                case Helpers.Utility.ScaleType.Numerical:
                    return ScaleType.Numerical;
                case Helpers.Utility.ScaleType.Qualitative:
                    return ScaleType.Qualitative;
                case Helpers.Utility.ScaleType.TimeSpan:
                    return ScaleType.TimeSpan;
                default:
                    // Reached only for values outside the four named members, since each named
                    // member has its own case.
                    throw new Exception();
            }
        }

        /// <summary>
        /// XYGraphViewModel's time-span constructor calls this to fill XAxisTimeSpanAlignment. The
        /// five cases cover Millisecond through Day.
        /// </summary>
        public TimeSpanGridAlignment Convert(Helpers.Utility.TimeSpanAlignment value)
        {
            switch (value)
            {
                case Helpers.Utility.TimeSpanAlignment.Millisecond:
                    return DevExp.TimeSpanGridAlignment.Millisecond;
                case Helpers.Utility.TimeSpanAlignment.Second:
                    return DevExp.TimeSpanGridAlignment.Second;
                case Helpers.Utility.TimeSpanAlignment.Minute:
                    return DevExp.TimeSpanGridAlignment.Minute;
                case Helpers.Utility.TimeSpanAlignment.Hour:
                    return DevExp.TimeSpanGridAlignment.Hour;
                case Helpers.Utility.TimeSpanAlignment.Day:
                    return DevExp.TimeSpanGridAlignment.Day;
                default:
                    throw new Exception();
            }
        }

        /// <summary>
        /// Covers all nine DateTimeAlignment members, Millisecond through Year. XYGraphViewModel's
        /// date-time constructor calls this to fill XAxisDateTimeAlignment.
        /// </summary>
        public DateTimeGridAlignment Convert(Helpers.Utility.DateTimeAlignment value)
        {
            switch (value)
            {
                case Helpers.Utility.DateTimeAlignment.Millisecond:
                    return DevExp.DateTimeGridAlignment.Millisecond;
                case Helpers.Utility.DateTimeAlignment.Second:
                    return DevExp.DateTimeGridAlignment.Second;
                case Helpers.Utility.DateTimeAlignment.Minute:
                    return DevExp.DateTimeGridAlignment.Minute;
                case Helpers.Utility.DateTimeAlignment.Hour:
                    return DevExp.DateTimeGridAlignment.Hour;
                case Helpers.Utility.DateTimeAlignment.Day:
                    return DevExp.DateTimeGridAlignment.Day;
                case Helpers.Utility.DateTimeAlignment.Week:
                    return DevExp.DateTimeGridAlignment.Week;
                case Helpers.Utility.DateTimeAlignment.Month:
                    return DevExp.DateTimeGridAlignment.Month;
                case Helpers.Utility.DateTimeAlignment.Quarter:
                    return DevExp.DateTimeGridAlignment.Quarter;
                case Helpers.Utility.DateTimeAlignment.Year:
                    return DevExp.DateTimeGridAlignment.Year;
                default:
                    throw new Exception();
            }
        }
    }
}
