using System;
using System.Text;
using System.Globalization;
using static Renbevia.DotNetDSI.Utilities;
using Renbevia.DotNetDSI.Properties;


namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Provides methods for converting data from one data type to another.
    /// </summary>
    public partial class DataConverter
    {
        /// <summary>
        /// Used when no conversion is required.
        /// </summary>
        private static object IdenticalConversion(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Used where source and target need no conversion, so the same object is returned as
            // is.
            return source;
        }

        /// <summary>
        /// Converts whole numerical types (non-float and non-double) into OLE DB strings with formatting specific to OLE DB.
        /// </summary>
        private static object WholeNumberToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            return source.ToString();
        }

        /// <summary>
        /// Converts a float into an OLE DB string with a format specific to OLE DB.
        /// </summary>
        private static object SingleToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The "R" round-trip format gives a string that parses back to the same float, which
            // the default format does not promise for every value.
            return ((float)source).ToString("R");
        }

        /// <summary>
        /// Converts a double into an OLE DB string with a format specific to OLE DB.
        /// </summary>
        private static object DoubleToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The "R" round-trip format gives a string that parses back to the same double.
            return ((double)source).ToString("R");
        }

        /// <summary>
        /// Converts a string to a boolean. 0 is converted to false, 1 is converted to true.
        /// Values between 0 and 2 are truncated with a warning; any other value is an error.
        /// </summary>
        private static object StringToBit(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Exact "1" and "0" are checked first so the common cases skip numeric parsing and
            // never post a warning.
            string stringVal = ((string)source).Trim();

            if (stringVal.Equals("1"))
            {
                return (Boolean)true;
            }
            else if (stringVal.Equals("0"))
            {
                return (Boolean)false;
            }

            double doubleVal;
            // The invariant culture makes "." the decimal separator whatever the thread culture
            // is, so "1.5" always parses. NumberStyles.Float allows a sign, an exponent and
            // surrounding white space.
            bool isValid = double.TryParse(stringVal, System.Globalization.NumberStyles.Float, System.Globalization.NumberFormatInfo.InvariantInfo, out doubleVal);
            if (false == isValid)
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.CONVERSION_ERROR, Renbevia.DotNetDSI.Properties.Resources.TYPE_STRING, Renbevia.DotNetDSI.Properties.Resources.TYPE_BIT, source.ToString());
            }

            // Only [0, 2) can become a bit, so "2" and "-0.1" are errors here. NaN fails every
            // comparison, passes this test, and reaches the final throw below.
            if (doubleVal < 0 || doubleVal >= 2)
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.CONVERSION_ERROR, Renbevia.DotNetDSI.Properties.Resources.TYPE_STRING, Renbevia.DotNetDSI.Properties.Resources.TYPE_BIT, source.ToString());
            }

            //The switch statement cannot be used because 1 != 1.0. Two equivalent types have to be compared.
            if (1.0 == doubleVal)
            {
                return (Boolean)true;
            }
            else if (0.0 == doubleVal)
            {
                return (Boolean)false;
            }
            else if (1.0 > doubleVal)
            {
                // A value in (0, 1), such as "0.3", drops its fraction to false with a warning.
                ExceptionBuilder.PostWarning(warningListener,
                    WarningCode.FRACTIONAL_TRUNC,
                    Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                    source,
                    Renbevia.DotNetDSI.Properties.Resources.TYPE_BIT
                    );
                return (Boolean)false;
            }
            else if (2.0 > doubleVal)
            {
                // A value in (1, 2), such as "1.5", drops its fraction to true with a warning.
                ExceptionBuilder.PostWarning(warningListener,
                    WarningCode.FRACTIONAL_TRUNC,
                    Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                    source,
                    Renbevia.DotNetDSI.Properties.Resources.TYPE_BIT
                    );
                return (Boolean)true;
            }
            else
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.CONVERSION_ERROR, Renbevia.DotNetDSI.Properties.Resources.TYPE_STRING, Renbevia.DotNetDSI.Properties.Resources.TYPE_BIT, source.ToString());
            }
        }

        /// <summary>
        /// Converts a string day interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string day interval format is: "[minus sign]unsigned integer"
        /// </summary>
        private static object StringToDayInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();
            long dayValue = 0;

            // day is specified
            if (!long.TryParse(inputStr, out dayValue))
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_DAY_INTERVAL_FORMAT, inputStr);
            }

            // Only the magnitude is kept in the span, and the sign is carried by IsNegative. A
            // single-field value of "-0" gives 0, so it is not marked negative.
            DSITimeSpan timeSpan = new DSITimeSpan((uint)Math.Abs(dayValue), 0);
            if (dayValue < 0)
            {
                timeSpan.IsNegative = true;
            }

            // The overflow check runs on the finished span, so it sees the magnitude and not the
            // sign.
            CheckLeadingDay(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string day to hour interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string day to hour interval format is: "[minus sign]unsigned integer unsigned integer"
        /// </summary>
        private static object StringToDayToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // search for space
            int space = inputStr.IndexOf(' ');

            long dayValue = 0;
            uint hourValue = 0;

            // day and hour are both specified
            // format: "[-]XX X"(for day) "[-][-]XXX XXXX"(for day)
            // format: "[-]XX XX"(for hour) "[-][-]XXX XXXX"(for hour)
            if ((-1 == space) ||
               (!long.TryParse(inputStr.Substring(0, space), out dayValue)) ||
               (!uint.TryParse(inputStr.Substring(space + 1), out hourValue))
            )
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_DAYHOUR_INTERVAL_FORMAT, inputStr);
            }

            DSITimeSpan timeSpan = new DSITimeSpan((uint)Math.Abs(dayValue), hourValue);
            // The sign is read from the text and not from dayValue. "-0 5" parses day 0, and
            // Math.Abs would lose the minus sign.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingDay(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string day to minute interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string day to minute interval format is: "[minus sign]unsigned integer unsigned integer:unsigned integer"
        /// </summary>
        private static object StringToDayToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // search for space and colon
            int space = inputStr.IndexOf(' ');
            // The colon search starts after the space, so the hour is the text between the space
            // and the colon. For example, "2 10:30" gives day 2, hour 10 and minute 30.
            int colon = inputStr.IndexOf(':', space + 1);

            long dayValue = 0;
            uint hourValue = 0;
            uint minuteValue = 0;

            // day, hour and minute are both specified
            // format: "[-]XX X"(day) "[-][-]XXX XXXX:XX"(hour minute)
            if (-1 == space ||
                -1 == colon ||
                !long.TryParse(inputStr.Substring(0, space), out dayValue) ||
                !uint.TryParse(inputStr.Substring(space + 1, colon - space - 1), out hourValue) ||
                !uint.TryParse(inputStr.Substring(colon + 1), out minuteValue)
                )
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_DAYMINUTE_INTERVAL_FORMAT, inputStr);
            }

            DSITimeSpan timeSpan = new DSITimeSpan((uint)Math.Abs(dayValue), hourValue, minuteValue, 0, 0);
            // The sign is read from the text, so "-0 10:30" is still negative.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingDay(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string day to second interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string day to second interval format is: "[minus sign]unsigned integer unsigned integer:unsigned integer:unsigned integer[point unsigned integer]"
        /// </summary>
        private static object StringToDayToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // search for space and colon
            int space = inputStr.IndexOf(' ');
            int colon = inputStr.IndexOf(':', space + 1);
            // The second colon is searched after the first one. The rest of the text after it
            // holds the seconds and an optional fraction.
            int secColon = inputStr.IndexOf(':', colon + 1);

            long dayValue = 0;
            uint hourValue = 0;
            uint minuteValue = 0;
            uint secondValue = 0;
            uint fractionalValue = 0;

            // day, hour, minute and second are both specified
            // format: "[-]XX X"(day) "[-][-]XXX XXXX:XX:XX"(hour minute second)
            if (-1 == space ||
                -1 == colon ||
                -1 == secColon ||
                !long.TryParse(inputStr.Substring(0, space), out dayValue) ||
                !uint.TryParse(inputStr.Substring(space + 1, colon - space - 1), out hourValue) ||
                !uint.TryParse(inputStr.Substring(colon + 1, secColon - colon - 1), out minuteValue))
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_DAYSECOND_INTERVAL_FORMAT, inputStr);
            }

            // For example, in "1 02:03:04.5" this is "04.5".
            string secondFractionStr = inputStr.Substring(secColon + 1);
            int point = secondFractionStr.IndexOf('.');

            // no decimal numerial
            if (-1 == point)
            {
                if (!uint.TryParse(secondFractionStr, out secondValue))
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_DAYSECOND_INTERVAL_FORMAT, inputStr);
                }
            }
            else
            {
                // parse second and fractional
                string secondStr = secondFractionStr.Substring(0, point);
                string fractionalStr = secondFractionStr.Substring(point + 1);

                string fractionalTruncateStr = "";

                // do truncation or padding according to fractional precision
                if (fractionalStr.Length > (int)targetMetadata.Precision)
                {
                    fractionalTruncateStr = fractionalStr.Substring((int)targetMetadata.Precision);
                    fractionalStr = fractionalStr.Substring(0, (int)targetMetadata.Precision);
                }
                else if (fractionalStr.Length < (int)targetMetadata.Precision)
                {
                    fractionalStr = fractionalStr.PadRight((int)targetMetadata.Precision, '0');
                }

                // Both parts are parsed as unsigned, so a sign or non-digit inside the seconds or
                // the fraction is a format error.
                if (!uint.TryParse(secondStr, out secondValue) ||
                   !uint.TryParse(fractionalStr, out fractionalValue)
                )
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_SECOND_INTERVAL_FORMAT, inputStr);
                }

                int resultValue;
                if (fractionalTruncateStr.Length > 0 && (!int.TryParse(fractionalTruncateStr, out resultValue) || 0 != resultValue))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                            ErrorCode.DIAG_INTERVAL_OVERFLOW,
                            sourceMetadata,
                            targetMetadata,
                            warningListener,
                            Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                            inputStr, Renbevia.DotNetDSI.Properties.Resources.TYPE_SECOND
                            );
                }
            }

            DSITimeSpan timeSpan = new DSITimeSpan((uint)Math.Abs(dayValue), hourValue, minuteValue, secondValue, fractionalValue);
            // The sign is taken from the text, so a leading "-0" day still gives a negative
            // interval.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingDay(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string into an OLE DB DBTYPE_GUID struct.
        /// Fails if the value given is an invalid Guid.
        /// Note: Managed Guid is equivalent to DBTYPE_GUID struct; safe to return Guid.
        /// </summary>
        private static object StringToGuid(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The Guid constructor accepts the standard Guid text forms and throws on anything
            // else.
            return new Guid((string)source);
        }

        /// <summary>
        /// Converts a string hour interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string hour interval format is: "[minus sign]unsigned integer"
        /// </summary>
        private static object StringToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();
            long hourValue = 0;

            if (!long.TryParse(inputStr, out hourValue))
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_HOUR_INTERVAL_FORMAT, inputStr);
            }

            // The hour goes in the second constructor argument with day 0, and the sign is set
            // separately from the parsed value.
            DSITimeSpan timeSpan = new DSITimeSpan(0, (uint)Math.Abs(hourValue));

            if (hourValue < 0)
            {
                timeSpan.IsNegative = true;
            }

            CheckLeadingHour(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string hour to minute interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string hour to minute interval format is: "[minus sign]unsigned integer:unsigned integer"
        /// </summary>
        private static object StringToHourToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // search for colon
            int colon = inputStr.IndexOf(':');

            long hourValue = 0;
            uint minuteValue = 0;

            // hour and minute are both specified
            // format: "[-][-]XXX X"(hour) "[-][-]XXX XXXX:XX"(hour minute)
            if ((-1 == colon) ||
               (!long.TryParse(inputStr.Substring(0, colon), out hourValue)) ||
               (!uint.TryParse(inputStr.Substring(colon + 1), out minuteValue))
            )
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_HOURMINUTE_INTERVAL_FORMAT, inputStr);
            }

            DSITimeSpan timeSpan = new DSITimeSpan((uint)Math.Abs(hourValue), minuteValue, 0, 0);
            // The sign is read from the text, so "-0:30" is negative even though the hour parses
            // to 0.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingHour(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string hour to second interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string hour to second interval format is: "[minus sign]unsigned integer:unsigned integer:unsigned integer[point unsigned integer]"
        /// </summary>
        private static object StringToHourToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // search for colon
            int colon = inputStr.IndexOf(':');
            // The second colon is searched after the first one, so "1:02:03.4" splits into hour 1,
            // minute 02 and "03.4".
            int secColon = inputStr.IndexOf(':', colon + 1);

            long hourValue = 0;
            uint minuteValue = 0;
            uint secondValue = 0;
            uint fractionalValue = 0;

            // hour, minute and second are both specified
            // format: "[-][-]XXX X"(hour) "[-][-]XXX XXXX:XX:XX"(hour minute second)
            if (-1 == colon ||
                -1 == secColon ||
                !long.TryParse(inputStr.Substring(0, colon), out hourValue) ||
                !uint.TryParse(inputStr.Substring(colon + 1, secColon - colon - 1), out minuteValue)
                )
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_HOURSECOND_INTERVAL_FORMAT, inputStr);
            }

            string secondFractionStr = inputStr.Substring(secColon + 1);
            int point = secondFractionStr.IndexOf('.');

            // no decimal numerial
            if (-1 == point)
            {
                if (!uint.TryParse(secondFractionStr, out secondValue))
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_HOURSECOND_INTERVAL_FORMAT, inputStr);
                }
            }
            else
            {
                // parse second and fractional
                string secondStr = secondFractionStr.Substring(0, point);
                string fractionalStr = secondFractionStr.Substring(point + 1);

                string fractionalTruncateStr = "";

                // do truncation or padding according to fractional precision
                if (fractionalStr.Length > (int)targetMetadata.Precision)
                {
                    fractionalTruncateStr = fractionalStr.Substring((int)targetMetadata.Precision);
                    fractionalStr = fractionalStr.Substring(0, (int)targetMetadata.Precision);
                }
                else if (fractionalStr.Length < (int)targetMetadata.Precision)
                {
                    fractionalStr = fractionalStr.PadRight((int)targetMetadata.Precision, '0');
                }

                if (!uint.TryParse(secondStr, out secondValue) ||
                    !uint.TryParse(fractionalStr, out fractionalValue)
                )
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_SECOND_INTERVAL_FORMAT, inputStr);
                }

                int resultValue;
                if (fractionalTruncateStr.Length > 0 && (!int.TryParse(fractionalTruncateStr, out resultValue) || 0 != resultValue))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                            ErrorCode.DIAG_INTERVAL_OVERFLOW,
                            sourceMetadata,
                            targetMetadata,
                            warningListener,
                            Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                            inputStr, Renbevia.DotNetDSI.Properties.Resources.TYPE_SECOND
                            );
                }
            }

            DSITimeSpan timeSpan = new DSITimeSpan((uint)Math.Abs(hourValue), minuteValue, secondValue, fractionalValue);
            // The sign is taken from the text, so "-0:..." stays negative.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingHour(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string minute interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string minute interval format is: "[minus sign]unsigned integer"
        /// </summary>
        private static object StringToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            long minuteValue = 0;
            if (!long.TryParse(inputStr, out minuteValue))
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_MINUTE_INTERVAL_FORMAT, inputStr);
            }

            // The minute goes in the second argument, and the sign is set from the parsed value.
            // "-0" is therefore not negative.
            DSITimeSpan timeSpan = new DSITimeSpan(0, (uint)Math.Abs(minuteValue), 0, 0);
            if (minuteValue < 0)
            {
                timeSpan.IsNegative = true;
            }

            CheckLeadingMinute(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string minute to second interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string minute to second interval format is: "[minus sign]unsigned integer:unsigned integer[point unsigned integer]"
        /// </summary>
        private static object StringToMinuteToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // search for colon
            int colon = inputStr.IndexOf(':');

            long minuteValue = 0;
            uint secondValue = 0;
            uint fractionalValue = 0;

            // minute and second are both specified
            // format: "[-][-]XXX X"(minute) "[-][-]XXX XXXX:XX:XX"(minute second)
            if (-1 == colon ||
               !long.TryParse(inputStr.Substring(0, colon), out minuteValue)
            )
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_MINUTESECOND_INTERVAL_FORMAT, inputStr);
            }

            string secondFractionStr = inputStr.Substring(colon + 1);
            int point = secondFractionStr.IndexOf('.');

            // no decimal numerial
            if (-1 == point)
            {
                if (!uint.TryParse(secondFractionStr, out secondValue))
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_MINUTESECOND_INTERVAL_FORMAT, inputStr);
                }
            }
            else
            {
                // parse second and fractional
                string secondStr = secondFractionStr.Substring(0, point);
                string fractionalStr = secondFractionStr.Substring(point + 1);

                string fractionalTruncateStr = "";

                // do truncation or padding according to fractional precision
                if (fractionalStr.Length > (int)targetMetadata.Precision)
                {
                    fractionalTruncateStr = fractionalStr.Substring((int)targetMetadata.Precision);
                    fractionalStr = fractionalStr.Substring(0, (int)targetMetadata.Precision);
                }
                else if (fractionalStr.Length < (int)targetMetadata.Precision)
                {
                    fractionalStr = fractionalStr.PadRight((int)targetMetadata.Precision, '0');
                }

                if (!uint.TryParse(secondStr, out secondValue) ||
                   !uint.TryParse(fractionalStr, out fractionalValue)
                )
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_SECOND_INTERVAL_FORMAT, inputStr);
                }

                int resultValue;
                if (fractionalTruncateStr.Length > 0 && (!int.TryParse(fractionalTruncateStr, out resultValue) || 0 != resultValue))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                            ErrorCode.DIAG_INTERVAL_OVERFLOW,
                            sourceMetadata,
                            targetMetadata,
                            warningListener,
                            Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                            inputStr, Renbevia.DotNetDSI.Properties.Resources.TYPE_SECOND
                            );
                }
            }

            DSITimeSpan timeSpan = new DSITimeSpan(0, (uint)Math.Abs(minuteValue), secondValue, fractionalValue);
            // The sign is taken from the text, so "-0:07" is negative.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingMinute(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string month interval into an OLE DB DBTYPE_DBINTERVALYM struct.
        /// The string month interval format is: "[minus sign]unsigned integer"
        /// </summary>
        private static object StringToMonthInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();
            long monthValue = 0;

            // month is specified
            if (!long.TryParse(inputStr, out monthValue))
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_MONTH_INTERVAL_FORMAT, inputStr);
            }

            // The month count goes in the month field with 0 years. The magnitude is stored and
            // the sign is set apart.
            DSIMonthSpan monthSpan = new DSIMonthSpan(0, (uint)Math.Abs(monthValue));
            if (monthValue < 0)
            {
                monthSpan.IsNegative = true;
            }

            // check overflow
            CheckLeadingMonth(monthSpan, targetMetadata);

            return monthSpan;
        }

        /// <summary>
        /// Converts a string second interval into an OLE DB DBTYPE_DBINTERVALDS struct.
        /// The string second interval format is: "[minus sign]unsigned integer[point unsigned integer]"
        /// </summary>
        private static object StringToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // default value
            long secondValue = 0;
            uint fractionalValue = 0;

            string inputStr = ((string)source).Trim();

            // decimal existed
            int point = inputStr.IndexOf(".");
            if (-1 != point)
            {
                string secondStr = inputStr.Substring(0, point);
                string fractionalStr = inputStr.Substring(point + 1);

                string fractionalTruncateStr = "";

                // do truncation or padding according to fractional precision
                if (fractionalStr.Length > (int)targetMetadata.Precision)
                {
                    fractionalTruncateStr = fractionalStr.Substring((int)targetMetadata.Precision);
                    fractionalStr = fractionalStr.Substring(0, (int)targetMetadata.Precision);
                }
                else if (fractionalStr.Length < (int)targetMetadata.Precision)
                {
                    fractionalStr = fractionalStr.PadRight((int)targetMetadata.Precision, '0');
                }

                // The seconds part is parsed as long so that a leading minus is accepted here.
                // Only its magnitude is stored below.
                if (!long.TryParse(secondStr, out secondValue) ||
                    !uint.TryParse(fractionalStr, out fractionalValue)
                )
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_SECOND_INTERVAL_FORMAT, inputStr);
                }

                int resultValue;
                if (fractionalTruncateStr.Length > 0 && (!int.TryParse(fractionalTruncateStr, out resultValue) || 0 != resultValue))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                            ErrorCode.DIAG_INTERVAL_OVERFLOW,
                            sourceMetadata,
                            targetMetadata,
                            warningListener,
                            Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                            inputStr, Renbevia.DotNetDSI.Properties.Resources.TYPE_SECOND
                            );
                }
            }
            else
            {
                if (!long.TryParse(inputStr, out secondValue))
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_SECOND_INTERVAL_FORMAT, inputStr);
                }
            }

            DSITimeSpan timeSpan = new DSITimeSpan(0, 0, (uint)Math.Abs(secondValue), fractionalValue);
            // The sign is taken from the text, so "-0.5" is negative even though secondValue is 0.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingSecond(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string year interval into an OLE DB DBTYPE_DBINTERVALYM struct.
        /// The string year interval format is: "[minus sign]unsigned integer"
        /// </summary>
        private static object StringToYearInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();
            long yearValue = 0;

            // year is specified
            if (!long.TryParse(inputStr, out yearValue))
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_YEAR_INTERVAL_FORMAT, inputStr);
            }

            // The year count goes in the year field with 0 months.
            DSIMonthSpan timeSpan = new DSIMonthSpan((uint)Math.Abs(yearValue), 0);
            if (yearValue < 0)
            {
                timeSpan.IsNegative = true;
            }

            CheckLeadingYear(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a string year to month interval into an OLE DB DBTYPE_DBINTERVALYM struct.
        /// The string year to month interval format is: "[minus sign]unsigned integer-unsigned integer"
        /// </summary>
        private static object StringToYearToMonthInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string inputStr = ((string)source).Trim();

            // displacement 1 is employed to find the first dash because of 
            // the optional negative sign in the front 
            int dash = inputStr.IndexOf('-', 1);

            // displacement 3 is employed because month is 2 digit filed in SQL_INTERVAL_YEAR_TO_MONTH
            if (dash == -1 || (inputStr.Length - dash) != 3)
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_YEARMONTH_INTERVAL_FORMAT, inputStr);
            }

            long yearValue = 0;
            uint monthValue = 0;

            // year to month
            // format: "[-]XX XX"(year) "[-][-]XXX XXXX"(year month)
            if ((-1 == dash) ||
                (!long.TryParse(inputStr.Substring(0, dash), out yearValue)) ||
                (!uint.TryParse(inputStr.Substring(dash + 1), out monthValue))
            )
            {
                throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_YEARMONTH_INTERVAL_FORMAT, inputStr);
            }

            DSIMonthSpan timeSpan = new DSIMonthSpan((uint)Math.Abs(yearValue), monthValue);
            // The sign is read from the text, so "-0-06" is a negative six months.
            timeSpan.IsNegative = inputStr.StartsWith("-");

            CheckLeadingYear(timeSpan, targetMetadata);
            return timeSpan;
        }

        /// <summary>
        /// Converts a time into an OLE DB string with a format specific to OLE DB.
        /// </summary>
        private static object TimeToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timeVal = (DateTime)source;
            // DateTime ticks are 100 ns, so this is the sub-second part as 7 digits in 0..9999999.
            // For example, 12:00:00.1234567 gives 1234567.
            long fractionalVal = timeVal.Ticks % 10000000;

            // fractional value is either 0 or not needed
            if (0 == sourceMetadata.Precision || (!DataConverter.KeepTimeStringFractionZero && 0 == fractionalVal))
            {
                return String.Format("{0:00}:{1:00}:{2:00}", timeVal.Hour, timeVal.Minute, timeVal.Second);
            }

            // This builds a format such as "{3,-3:000}" for Precision 3. The fraction is
            // zero-padded to Precision digits and left-aligned in a field of that width.
            StringBuilder sb = new StringBuilder("{0:00}:{1:00}:{2:00}.{3,-");
            sb.Append(sourceMetadata.Precision.ToString());
            sb.Append(":");
            sb.Append(new String('0', (int)sourceMetadata.Precision));
            sb.Append("}");

            // we need a positive value
            if (0 > fractionalVal)
            {
                fractionalVal += 10000000;
            }

            long fractionAfterRounding;
            // 0.1 is added before each cast so a Math.Pow result just below the integer still
            // casts to the full power of ten. Above 7 digits the value is scaled up. For example,
            // Precision 9 turns 1234567 into 123456700.
            if (sourceMetadata.Precision > 7)
            {
                // padding to default precision
                fractionAfterRounding = (long)(fractionalVal * (uint)(0.1 + System.Math.Pow(10, sourceMetadata.Precision - 7)));
            }
            else if (sourceMetadata.Precision < 7)
            {
                // truncating to target precision
                uint roundingTruncVal = (uint)(0.1 + System.Math.Pow(10, 7 - sourceMetadata.Precision));
                // Integer division drops the extra digits. For example, Precision 3 divides
                // 1234567 by 10000 to give 123.
                fractionAfterRounding = fractionalVal / (long)roundingTruncVal;

                // Multiplying back shows whether nonzero digits were dropped. Here 123 * 10000 !=
                // 1234567, so a truncation is reported.
                if ((long)roundingTruncVal * fractionAfterRounding != fractionalVal)
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                        ErrorCode.DIAG_DATETIME_OVERFLOW,
                        sourceMetadata,
                        targetMetadata,
                        warningListener,
                        Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                        timeVal.ToString("hh:mm:ss.fffffff"), Renbevia.DotNetDSI.Properties.Resources.TYPE_STRING
                        );
                }
            }
            else
            {
                fractionAfterRounding = fractionalVal;
            }

            // The Hour property is 0..23, so this is a 24-hour string.
            return String.Format(sb.ToString(), timeVal.Hour, timeVal.Minute, timeVal.Second, fractionAfterRounding);
        }

        /// <summary>
        /// Converts a time into an OLE DB TIME struct.
        /// </summary>
        private static object TimeToDateTimeOffset(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timeVal = (DateTime)source;

            // The DateTimeOffset offset follows the DateTime Kind, with local time used for
            // Unspecified values.
            return new DateTimeOffset(timeVal);
        }

        /// <summary>
        /// Converts a time into an OLE DB TIMESTAMP struct.
        /// </summary>
        private static object TimeToTimestamp(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timeVal = (DateTime)source;

            // Only the time of day is kept, and the date part becomes today's local date.
            return DateTime.Today.Add(timeVal.TimeOfDay);
        }

        /// <summary>
        /// Converts a string into an OLE DB TIME struct.
        /// </summary>
        private static object StringToTime(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string stringVal = ((string)source).Trim();
            int maxFracTruncateLen; string dateTimeStr; string fractionalStr;
            // This splits off fractional digits beyond the target precision, capped at 7.
            // fractionalStr holds the dropped tail.
            TrimDateTimeString(targetMetadata, stringVal, true, out maxFracTruncateLen, out dateTimeStr, out fractionalStr);
            StringBuilder dateTimeStyle = new StringBuilder("HH:mm:ss");
            if (maxFracTruncateLen != 0)
            {
                // The "F" specifiers make the fraction digits optional, so "12:34:56" parses as
                // well as "12:34:56.123".
                string fraction = "." + new string('F', maxFracTruncateLen);
                dateTimeStyle.Append(fraction);
            }

            //check overflow
            ulong fraction64 = 0;
            // If the dropped tail is not all digits, the whole string is parsed only so that
            // ParseExact raises its format exception. Its result is not used.
            if (fractionalStr.Length > 0 && !ulong.TryParse(fractionalStr, out fraction64))
            {
                DateTime.ParseExact(stringVal, dateTimeStyle.ToString(), null);
            }

            // The null provider means the current culture is used. No date is present in the
            // format, so the parsed value carries the current date.
            DateTime timeVal = DateTime.ParseExact(dateTimeStr, dateTimeStyle.ToString(), null);

            // A warning is posted only when the dropped digits are nonzero. For example, with
            // Precision 3, "12:00:00.123000" drops "000" and posts nothing.
            if (0 != fraction64)
            {
                ExceptionBuilder.PostWarning(warningListener, 
                    WarningCode.FRACTIONAL_TRUNC, 
                    Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC, 
                    source,
                    Renbevia.DotNetDSI.Properties.Resources.TYPE_TIME
                    );
            }
            return timeVal;
        }

        /// <summary>
            /// Converts a timestamp into an OLE DB string with a format specific to OLE DB.
            /// </summary>
        private static object TimestampToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timestampVal = (DateTime)source;
            // This is the same 7-digit sub-second extraction as in TimeToString. 0.5 s gives
            // 5000000.
            long fractionalVal = timestampVal.Ticks % 10000000;

            // fractional value is either 0 or not needed
            if (0 == sourceMetadata.Precision || (!DataConverter.KeepTimestampStringFractionZero && 0 == fractionalVal))
            {
                return String.Format("{0:0000}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}",
                    timestampVal.Year, timestampVal.Month, timestampVal.Day, timestampVal.Hour, timestampVal.Minute, timestampVal.Second);
            }

            // The year is padded to four digits and the fraction to Precision digits, for example
            // "2001-02-03 04:05:06.500" at Precision 3.
            StringBuilder sb = new StringBuilder("{0:0000}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}.{6,-");
            sb.Append(sourceMetadata.Precision.ToString());
            sb.Append(":");
            sb.Append(new String('0', (int)sourceMetadata.Precision));
            sb.Append("}");

            // we need a positive value
            if (0 > fractionalVal)
            {
                fractionalVal += 10000000;
            }

            long fractionAfterRounding;
            // Scaling and the truncation check work as in TimeToString. For example, Precision 6
            // divides 5000001 by 10 to give 500000 and reports the dropped 1.
            if (sourceMetadata.Precision > 7)
            {
                // padding to default precision
                fractionAfterRounding = (long)(fractionalVal * (uint)(0.1 + System.Math.Pow(10, sourceMetadata.Precision - 7)));
            }
            else if (sourceMetadata.Precision < 7)
            {
                // truncating to target precision
                uint roundingTruncVal = (uint)(0.1 + System.Math.Pow(10, 7 - sourceMetadata.Precision));
                fractionAfterRounding = fractionalVal / (long)roundingTruncVal;

                if ((long)roundingTruncVal * fractionAfterRounding != fractionalVal)
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                        ErrorCode.DIAG_DATETIME_OVERFLOW,
                        sourceMetadata,
                        targetMetadata,
                        warningListener,
                        Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                        timestampVal.ToString("yyyy-MM-dd hh:mm:ss.fffffff"), Renbevia.DotNetDSI.Properties.Resources.TYPE_STRING
                        );
                }
            }
            else
            {
                fractionAfterRounding = fractionalVal;
            }

            return String.Format(sb.ToString(), timestampVal.Year, timestampVal.Month, timestampVal.Day, timestampVal.Hour, timestampVal.Minute, timestampVal.Second, fractionAfterRounding);
        }

        private static object TimestampToDate(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timestampVal = (DateTime)source;

            // The time of day is dropped and Kind is left Unspecified.
            DateTime dateVal = new DateTime(timestampVal.Year, timestampVal.Month, timestampVal.Day);

            // Any nonzero hour, minute, second or millisecond reports a truncation.
            if (0 != timestampVal.Hour || 0 != timestampVal.Minute || 0 != timestampVal.Second || 0 != timestampVal.Millisecond)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_DATETIME_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                    timestampVal.ToString("yyyy-MM-dd hh:mm:ss.fffffff"), Renbevia.DotNetDSI.Properties.Resources.TYPE_DATE
                    );
            }

            return dateVal;
        }

        private static object TimestampToTime(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timestampVal = (DateTime)source;

            // adjust date time part to now
            DateTime timeVal = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day);

            // This is the time of day as ticks since midnight.
            long fractionInTicks = timestampVal.TimeOfDay.Ticks;

            // round the real fractional value to match target rather than the internal 7 digit storage

            if (targetMetadata.Precision < 7 && targetMetadata.Precision < sourceMetadata.Precision)
            {
                long fractionRemoved = fractionInTicks % ((long)System.Math.Pow(10, 7 - targetMetadata.Precision));
                if (fractionRemoved != 0)
                {
                    ExceptionBuilder.PostWarning(warningListener,
                        WarningCode.FRACTIONAL_TRUNC,
                        Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                        timestampVal.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF"),
                        Renbevia.DotNetDSI.Properties.Resources.TYPE_TIME
                        );
                    fractionInTicks -= fractionRemoved;
                }
            }

            timeVal = timeVal.AddTicks(fractionInTicks);

            return timeVal;
        }

        /// <summary>
        /// Converts a timestamp into an OLE DB TIMESTAMP struct.
        /// </summary>
        private static object TimestampToDateTimeOffset(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DateTime timestampVal = (DateTime)source;

            return new DateTimeOffset(timestampVal);
        }

        /// <summary>
        /// Converts a string into an OLE DB TIMESTAMP struct.
        /// </summary>
        private static object StringToTimestamp(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string stringVal = ((string)source).Trim();
            int maxFracTruncateLen;
            string dateTimeStr;
            string fractionalStr;
            // Timestamp text with "-" or "/" is treated as having a 19-character date-time part,
            // and anything else as an 8-character time.
            TrimDateTimeString(targetMetadata, stringVal, false, out maxFracTruncateLen, out dateTimeStr, out fractionalStr);

            ulong fraction64 = 0;
            if (fractionalStr.Length > 0 && !ulong.TryParse(fractionalStr, out fraction64))
            {
                // When the dropped tail is not numeric, this parse serves only to raise a format
                // exception. A well-formed head would still pass it.
                DateTime.ParseExact(dateTimeStr, "yyyy-MM-dd HH:mm:ss", null, DateTimeStyles.None);
            }

            StringBuilder dateTimeStyle = new StringBuilder("yyyy-MM-dd HH:mm:ss");
            StringBuilder dateTimeStyle2 = new StringBuilder("MM/dd/yyyy HH:mm:ss");
            StringBuilder dateTimeStyle3 = new StringBuilder("HH:mm:ss");
            if (0 != maxFracTruncateLen)
            {
                string fraction = "." + new string('F', maxFracTruncateLen);
                dateTimeStyle.Append(fraction);
                dateTimeStyle3.Append(fraction);
                dateTimeStyle2.Append(fraction);
            }
            // The formats are tried in order: ISO date-time, US date-time, time only (today's
            // date), then the two date-only forms (midnight).
            string[] dateTimeStyles = {dateTimeStyle.ToString(), dateTimeStyle2.ToString(),
                dateTimeStyle3.ToString(), "MM/dd/yyyy", "yyyy-MM-dd"};
            DateTime timestampVal = DateTime.ParseExact(dateTimeStr, dateTimeStyles, null, DateTimeStyles.None);

            // A warning is posted only when nonzero fractional digits were dropped.
            if (0 != fraction64)
            {
                ExceptionBuilder.PostWarning(warningListener,
                    WarningCode.FRACTIONAL_TRUNC,
                    Renbevia.DotNetDSI.Properties.Resources.FRACTIONAL_TRUNC,
                    source,
                    Renbevia.DotNetDSI.Properties.Resources.TYPE_TIME
                    );
            }

            return timestampVal;
        }

        /// <summary>
        /// Converts a string into an OLE DB TIMESTAMP_TZ struct.
        /// </summary>
        private static object StringToDateTimeOffset(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The text is not trimmed here, unlike the other string conversions.
            string stringVal = (string)source;

            StringBuilder dateTimeStyle = new StringBuilder("yyyy-MM-dd HH:mm:ss");
            StringBuilder dateTimeStyle2 = new StringBuilder("MM/dd/yyyy HH:mm:ss");
          
            if (0 != targetMetadata.Precision)
            {
                // The "F" digits are optional, so the fraction may be shorter than the precision
                // or absent.
                string fraction = "." + new string('F', (int)(targetMetadata.Precision));
                dateTimeStyle.Append(fraction);
                dateTimeStyle2.Append(fraction);
            }

            // Each form may end in " zz" (such as "+05") or " zzz" (such as "+05:00"). Without an
            // offset, DateTimeStyles.None assumes the local offset.
            string[] dateTimeStyles = {dateTimeStyle.ToString(), dateTimeStyle.ToString() + " zz", dateTimeStyle.ToString() + " zzz",
                dateTimeStyle2.ToString(), dateTimeStyle2.ToString() + " zz", dateTimeStyle2.ToString() + " zzz"};
            DateTimeOffset timestampVal = DateTimeOffset.ParseExact(stringVal, dateTimeStyles, null, DateTimeStyles.None);

            return timestampVal;
        }

        /// <summary>
        /// This splits the input into a head of the date/time plus up to maxTruncateFracLen
        /// fractional digits, and a tail of the dropped digits. If nothing needs dropping, the
        /// whole input is returned with an empty tail.
        /// </summary>
        private static void TrimDateTimeString(TypeMetadata targetMetadata, string inputString, bool treatAsTime, out int maxTruncateFracLen, out string DateTimeStr, out string truncatedFracStr)
        {
            // DateTime stores at most 7 fractional digits, so the precision is capped at 7.
            maxTruncateFracLen = ((targetMetadata).Precision >= 7) ? 7 : (targetMetadata).Precision;

            int numberOfCharactersForNormalPart = 8; // default HH:mm:ss
            if (!treatAsTime)
            {
                // yyyy-MM-dd HH:mm:ss or MM/dd/yyyy HH:mm:ss
                if (inputString.Contains("-") || inputString.Contains("/"))
                {
                    numberOfCharactersForNormalPart = 19;
                }
            }

            DateTimeStr = inputString;
            truncatedFracStr = "";
            // This counts the fixed part, the point and the kept digits. For a time at Precision 3
            // it is 8 + 1 + 3 = 12, so "12:34:56.123456" splits into "12:34:56.123" and "456".
            int maxCharACountForFullStr = maxTruncateFracLen + numberOfCharactersForNormalPart + 1;
            if (maxCharACountForFullStr < inputString.Length)
            {
                // With no digits kept, the point is left out of both parts. "12:34:56.7" becomes
                // "12:34:56" with tail "7".
                if (maxTruncateFracLen == 0)
                {
                    DateTimeStr = inputString.Substring(0, numberOfCharactersForNormalPart);
                    truncatedFracStr = inputString.Substring(numberOfCharactersForNormalPart + 1);
                }
                else
                {
                    DateTimeStr = inputString.Substring(0, maxCharACountForFullStr);
                    truncatedFracStr = inputString.Substring(maxCharACountForFullStr);
                }
            }
        }

        /// <summary>
        /// Checks whether the interval overflows the DBTYPE_ specified precision.
        /// </summary>
        /// <param name="timeSpan">DSITimeSpan, representing DBTYPE_DBINTERVALDS.</param>
        /// <param name="metadata">TypeMetadata of target type.</param>
        static void CheckLeadingDay(DSITimeSpan timeSpan, TypeMetadata metadata)
        {
            // A leading field with precision p must be below 10^p. For example, with p = 2, day 99
            // passes and day 100 throws.
            if (timeSpan.Day >= Math.Pow(10, metadata.LengthOrIntervalPrecision))
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    Renbevia.DotNetDSI.Properties.Resources.INTERVAL_FIELD_OVERFLOW,
                    metadata.TypeName,
                    metadata.LengthOrIntervalPrecision.ToString()
                    );
            }
        }

        /// <summary>
        /// Checks whether the interval overflows the DBTYPE_ specified precision.
        /// </summary>
        /// <param name="timeSpan">DSITimeSpan, representing DBTYPE_DBINTERVALDS.</param>
        /// <param name="metadata">TypeMetadata of target type.</param>
        static void CheckLeadingHour(DSITimeSpan timeSpan, TypeMetadata metadata)
        {
            // The hour must be below 10^p, so with p = 2, hour 100 overflows.
            if (timeSpan.Hour >= Math.Pow(10, metadata.LengthOrIntervalPrecision))
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    Renbevia.DotNetDSI.Properties.Resources.INTERVAL_FIELD_OVERFLOW,
                    metadata.TypeName,
                    metadata.LengthOrIntervalPrecision.ToString()
                    );
            }
        }

        /// <summary>
        /// Checks whether the interval overflows the DBTYPE_ specified precision.
        /// </summary>
        /// <param name="timeSpan">DSITimeSpan, representing DBTYPE_DBINTERVALDS.</param>
        /// <param name="metadata">TypeMetadata of target type.</param>
        static void CheckLeadingMinute(DSITimeSpan timeSpan, TypeMetadata metadata)
        {
            // The minute must be below 10^p for leading precision p.
            if (timeSpan.Minute >= Math.Pow(10, metadata.LengthOrIntervalPrecision))
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    Renbevia.DotNetDSI.Properties.Resources.INTERVAL_FIELD_OVERFLOW, metadata.Type, metadata.LengthOrIntervalPrecision.ToString()
                    );
            }
        }

        /// <summary>
        /// Checks whether the interval overflows the DBTYPE_ specified precision.
        /// </summary>
        /// <param name="timeSpan">DSITimeSpan, representing DBTYPE_DBINTERVALDS.</param>
        /// <param name="metadata">TypeMetadata of target type.</param>
        static void CheckLeadingSecond(DSITimeSpan timeSpan, TypeMetadata metadata)
        {
            // The whole seconds must be below 10^p. The fraction is not part of this check.
            if (timeSpan.Second >= Math.Pow(10, metadata.LengthOrIntervalPrecision))
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    Renbevia.DotNetDSI.Properties.Resources.INTERVAL_FIELD_OVERFLOW, metadata.Type, metadata.LengthOrIntervalPrecision.ToString()
                    );
            }
        }
    }
}
