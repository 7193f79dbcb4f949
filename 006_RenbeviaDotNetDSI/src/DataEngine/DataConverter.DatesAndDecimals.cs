/*
 * Holds the per-type converters that take a boxed source value plus source and target metadata and
 * return the converted value as an object. Some converters report lost digits or time parts
 * through PostWarningOrError or ExceptionBuilder.PostWarning. String-to-decimal conversion first
 * rewrites sign, decimal point and exponent into plain decimal text, parses it as a SqlDecimal and
 * fits it to the target precision and scale. The date-and-offset converters mostly reduce the
 * value to its UTC DateTime and hand off to TimestampToString or TimestampToTime.
 * Decimal-to-string output depends on the source scale and the TruncateNumStringZero and
 * KeepNumStringLeadingZero settings.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlTypes;
using System.Globalization;
using System.Text;

namespace Renbevia.DotNetDSI.DataEngine
{
    public partial class DataConverter
    {
        #region Conversion From String
        /// <summary>
        /// Convert a string into a decimal.
        /// </summary>
        private static object StringToDecimal(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Null or empty input throws inside the try (cast or index), so the catch turns it
            // into the same conversion error as malformed text.
            String original = (String)source;
            try
            {
                // Strip out the sign to avoid multiple decimal points.  Decimal can handle 28 digits
                // when parse is called so this shouldn't affect the fidelity.
                String strToParse;
                int start = 0;
                int sign = 1;
                // A lone "-" or "+" also fails here: the index past the sign is out of range and
                // ends in the catch.
                if ('-' == original[start])
                {
                    sign = -1;
                    ++start;
                    if ('.' != original[start] && !Char.IsDigit(original[start]))
                    {
                        throw ExceptionBuilder.CreateException(Properties.Resources.CONVERSION_ERROR, Properties.Resources.TYPE_STRING,
                            Properties.Resources.TYPE_DECIMAL, original);
                    }
                }
                else if ('+' == original[start])
                {
                    // Move past the '+' sign.
                    ++start;
                    if ('.' != original[start] && !Char.IsDigit(original[start]))
                    {
                        throw ExceptionBuilder.CreateException(Properties.Resources.CONVERSION_ERROR, Properties.Resources.TYPE_STRING,
                            Properties.Resources.TYPE_DECIMAL, original);
                    }
                }

                // Parse the string into intDigits decimalDigits x 10^exponent
                // inputStr = intDigits.decimalDigits && exponent = Convert.ToInt32(e/E)
                int decimalPos = original.IndexOf('.', start);
                // Only a marker after index 0 is treated as an exponent. Exponent text that
                // Int32.Parse rejects, such as "1e" or "1e5x", is caught below as a conversion
                // error.
                int exponentPos = original.IndexOfAny(new char[] { 'e', 'E' }, start);
                int exponent = 0;
                String intDigits = "";
                String decimalDigits = "";

                // A leading sign on the exponent is accepted, so "1.5e-3" gives exponent -3.
                if (exponentPos > 0)
                {
                    exponent = Int32.Parse(original.Substring(exponentPos + 1));
                }
                else
                {
                    // With no exponent, the digit slices below run to the end of the string.
                    exponentPos = original.Length;
                }

                if (decimalPos >= 0)
                {
                    // Example "-1.25e2": start 1, point at 2 and exponent at 5 give intDigits "1"
                    // and decimalDigits "25".
                    intDigits = original.Substring(start, decimalPos - start);
                    decimalDigits = original.Substring(decimalPos + 1, exponentPos - (decimalPos + 1));
                }
                else
                {
                    intDigits = original.Substring(start, exponentPos - start);
                    // Text without a point needs at least one integer character before the
                    // exponent.
                    if (intDigits.Equals(""))
                    {
                        throw ExceptionBuilder.CreateException(Properties.Resources.CONVERSION_ERROR, Properties.Resources.TYPE_STRING,
                            Properties.Resources.TYPE_DECIMAL, original);
                    }
                }

                intDigits.TrimStart(new char[] { '0' });
                decimalDigits.TrimEnd(new char[] { '0' });

                // Compose the new "string" : "0" + "." + "0..."(decimalPosition worth) + intDigits + decimalDigits.
                int digits = intDigits.Length + decimalDigits.Length;
                // This is where the decimal point lands once the exponent is applied. "-1.25e2"
                // gives 1 + 2 = 3, and "1.5e-3" gives 1 - 3 = -2.
                int decimalPosition = intDigits.Length + exponent;
                int scale = 0;

                // The three branches cover a point before every digit, a point at or past the last
                // digit, and a point inside the digits.
                if (decimalPosition <= 0)
                {
                    String start0 = "0.";
                    if (sign < 0)
                    {
                        start0 = "-0.";
                    }

                    // The leading zeros after the point plus the digits. "1.5e-3": 2 + 2 = 4, "15"
                    // padded to "0015", parsed as "0.0015".
                    scale = (-1 * decimalPosition) + digits;
                    String numStr = intDigits + decimalDigits;
                    numStr = numStr.PadLeft(scale, '0');

                    strToParse = start0 + numStr;
                }
                else if (decimalPosition >= digits)
                {
                    String start0 = "";
                    if (sign < 0)
                    {
                        start0 = "-";
                    }
                    // "-1.25e2": digits 3 and position 3 give "125" padded to width 3, so "-125".
                    // A larger exponent pads trailing zeros instead.
                    scale = decimalPosition;
                    String numStr = intDigits + decimalDigits;
                    numStr = numStr.PadRight(scale, '0');

                    strToParse = start0 + numStr;
                }
                else
                {
                    String start0 = "";
                    if (sign < 0)
                    {
                        start0 = "-";
                    }

                    // "12.34" with no exponent: position 2 and digits 4 insert the point back,
                    // giving "12.34" with scale 4.
                    scale = digits;
                    strToParse = intDigits + decimalDigits;
                    strToParse = strToParse.Insert(decimalPosition, ".");
                    strToParse = start0 + strToParse;
                }

                // ConvertToPrecScale fits the parsed value to the target's precision and scale. If
                // the value needs more precision than the target allows, it throws, and the catch
                // reports a conversion error.
                SqlDecimal decimalBeforeConversion = SqlDecimal.Parse(strToParse), decimalAfterConversion;
                decimalAfterConversion =
                    SqlDecimal.ConvertToPrecScale(
                        decimalBeforeConversion, (int)targetMetadata.Precision, (int)targetMetadata.Scale);
                // SqlDecimal.ConvertToPrecScale can already check truncating to target precision. 
                // Here only check truncation to target scale with comparision.
                if (scale > 38 || !decimalBeforeConversion.Equals(decimalAfterConversion))
                {
                    // Fires when the rewritten text carried more than 38 fractional digits, or
                    // when fitting to the target scale changed the value; for example "1.235" into
                    // scale 2 no longer equals the parsed value.
                    PostWarningOrError(
                        WarningCode.FRACTIONAL_TRUNC,
                        ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR,
                        sourceMetadata,
                        targetMetadata,
                        warningListener,
                        Properties.Resources.FRACTIONAL_TRUNC,
                        original,
                        Properties.Resources.TYPE_DECIMAL);
                }

                // The result is a boxed SqlDecimal, not a System.Decimal.
                return decimalAfterConversion;
            }
            catch
            {
                // Any exception raised inside the try is replaced by this single conversion error
                // carrying the original text, and the first exception's details are not kept.
                throw ExceptionBuilder.CreateException(Properties.Resources.CONVERSION_ERROR, Properties.Resources.TYPE_STRING,
                    Properties.Resources.TYPE_DECIMAL, original);
            }
        }
        #endregion // Conversions From Strings

        #region Conversions from Dates and Timestamps
        /// <summary>
        /// Convert a date&time with time zone to a string.
        /// </summary>
        private static object DateTimeOffsetToString(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // The clock time (the DateTime property, with no offset applied) is formatted first,
            // then the offset is appended in "zzz" form such as "+05:30".
            DateTimeOffset converted = (DateTimeOffset)source;
            string result = (string)TimestampToString(
                converted.DateTime,
                sourceMetadata,
                targetMetadata,
                warningListener);
            result += " " + converted.ToString("zzz");
            return result;
        }

        /// <summary>
        /// Convert a date&time with time zone to a date.
        /// </summary>
        private static object DateTimeOffsetToDate(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            DateTimeOffset originalDateTimeOffset = (DateTimeOffset)source;
            // The date is taken from the UTC instant. For example, 01:00 at offset +02:00 falls on
            // the previous UTC day.
            DateTime originalDateTime = originalDateTimeOffset.UtcDateTime;

            // A non-zero UTC time part down to milliseconds posts a truncation warning or error.
            // Ticks below a millisecond are not checked.
            if (originalDateTime.Hour != 0 ||
                originalDateTime.Minute != 0 ||
                originalDateTime.Second != 0 ||
                originalDateTime.Millisecond != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_DATETIME_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC,
                    originalDateTime.ToString("yyyy-MM-dd hh:mm:ss.fffffff zzz"),
                    Properties.Resources.TYPE_DATE);
            }

            // Drops the time of day. The result keeps the UTC kind of UtcDateTime.
            DateTime result = originalDateTime.Date;

            return result;
        }

        /// <summary>
        /// Convert a date&time with time zone to a time.
        /// </summary>
        private static object DateTimeOffsetToTime(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // Converts to UTC before the time is extracted, so the result is the UTC time of day,
            // not the local clock time.
            return TimestampToTime(
                ((DateTimeOffset)source).UtcDateTime,
                sourceMetadata,
                targetMetadata,
                warningListener);
        }

        /// <summary>
        /// Convert a date&time with time zone to a date&time.
        /// </summary>
        private static object DateTimeOffsetToTimestamp(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // The offset is discarded; the result is the same instant as a UTC DateTime.
            return ((DateTimeOffset)source).UtcDateTime;
        }

        /// <summary>
        /// Convert a date to a string.
        /// </summary>
        private static object DateToString(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // Zero-padded numeric formats give a fixed yyyy-MM-dd layout; year 5, month 3, day 7
            // gives "0005-03-07".
            DateTime converted = (DateTime)source;
            // Use string.Format for better performance than ToString.
            return string.Format(
                "{0:0000}-{1:00}-{2:00}",
                converted.Year,
                converted.Month,
                converted.Day);
        }

        /// <summary>
        /// Convert a date to a date&time with time zone.
        /// </summary>
        private static object DateToDateTimeOffset(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // The offset comes from the DateTime's Kind: zero for UTC, otherwise the local time
            // zone's offset for that moment.
            return new DateTimeOffset((DateTime)source);
        }

        /// <summary>
        /// Convert a date to a timestamp.
        /// </summary>
        private static object DateToTimestamp(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            DateTime converted = (DateTime)source;
            // Rebuilding from year, month and day sets the time to midnight and the kind to
            // Unspecified.
            return new DateTime(converted.Year, converted.Month, converted.Day);
        }

        /// <summary>
        /// Convert a string to a date.
        /// </summary>
        private static object StringToDate(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // With DateTimeStyles.None, surrounding whitespace is not allowed, and the result has
            // no time part.
            string originalString = (string)source;
            // See if this date is using a standard format.
            string[] criticalFormats = new string[] {
                "yyyy-MM-dd",
                "MM/dd/yyyy"
                };
            // The invariant culture keeps the slash as the date separator. Any other layout throws
            // FormatException, which is not caught here.
            return DateTime.ParseExact(originalString, criticalFormats, CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None);
        }
        #endregion // Conversions from Dates and Timestamps

        #region Conversions to String
        /// <summary>
        /// Convert a decimal to a string.
        /// </summary>
        private static object DecimalToString(
            object source,
            TypeMetadata sourceMetadata,
            TypeMetadata targetMetadata,
            IWarningListener warningListener)
        {
            // Three source shapes are handled: SqlDecimal, pre-formatted string and
            // System.Decimal.
            if (source is SqlDecimal)
            {
                SqlDecimal originalDecimal = (SqlDecimal)source;

                //The behavioral is different between .NET and ODBC,so return "0" directly.
                if (SqlBoolean.True == TruncateNumStringZero && 0L == originalDecimal)
                {
                    // With the flag set, a zero value returns "0" whatever its scale, so no "0.00"
                    // form is produced.
                    return "0";
                }

                // SqlDecimal text keeps every digit of its own scale, so 0.50 at scale 2 gives
                // "0.50".
                string returnStr = originalDecimal.ToString();

                // Drop the leading zero for numeric to string unless it should be kept.
                if (!KeepNumStringLeadingZero)
                {
                    if (returnStr.StartsWith("0."))
                    {
                        // "0.50" becomes ".50", and below "-0.50" becomes "-.50".
                        returnStr = returnStr.Substring(1);
                    }
                    else if (returnStr.StartsWith("-0."))
                    {
                        returnStr = returnStr.Remove(1, 1);
                    }
                }

                // The value carries more fractional digits than the source column declares. For
                // example, scale 4 against a source scale of 2 cuts 2 digits.
                if (originalDecimal.Scale > sourceMetadata.Scale)
                {
                    // truncation check if decimal part is not all 0
                    if(!returnStr.EndsWith("".PadRight(originalDecimal.Scale - sourceMetadata.Scale, '0')))
                    {
                        // If the cut digits are not all zeros, this posts a warning only and does
                        // not throw. "1.2345" warns, but "1.2300" does not.
                        ExceptionBuilder.PostWarning(warningListener,
                            WarningCode.FRACTIONAL_TRUNC, Properties.Resources.FRACTIONAL_TRUNC, returnStr, Properties.Resources.TYPE_STRING);
                    }

                    if (sourceMetadata.Scale == 0)
                    {
                        //eliminate "." and postfix '0's
                        returnStr = returnStr.Substring(0, returnStr.Length - originalDecimal.Scale - 1);
                        // Avoid returning mormal integers as empty string, which later may cause unexpected error in QE.
                        if (string.IsNullOrEmpty(returnStr) || "-".Equals(returnStr))
                        {
                            return "0";
                        }
                    }
                    else
                    {
                        // Cuts only the excess digits: "1.2345" with source scale 2 loses 2
                        // characters, giving "1.23".
                        returnStr = returnStr.Substring(0, (returnStr.Length - (originalDecimal.Scale - sourceMetadata.Scale)));
                        // A small value with a high scale can reduce to ".", so return "0" instead.
                        if (".".Equals(returnStr))
                        {
                            return "0";
                        }
                    }
                }
                return returnStr;
            }
            else if (source is string)
            {
                string originalString = (string)source;

                // String input is returned as-is, with no scale or leading-zero handling.
                return originalString;
            }
            else
            {
                decimal originalDecimal = (decimal)source;
                if (decimal.Zero == originalDecimal)
                {
                    // Zero with a non-zero source scale and the flag off falls through and is
                    // formatted with scale digits, such as ".00" or "0.00".
                    if (0 == sourceMetadata.Scale || TruncateNumStringZero)
                    {
                        return "0";
                    }
                }

                int[] bits = decimal.GetBits(originalDecimal);
                // Bits 16 to 20 of the fourth element hold the decimal's scale; 1.2345m has scale
                // 4, so it is checked against a smaller source scale.
                if ((bits[3] >> 16 & 31) > sourceMetadata.Scale)
                {
                    // Shifts the kept digits left of the point and tests what remains. With scale
                    // 2, 1.2345 becomes 123.45 and leaves 0.45, so a warning is posted; 1.2300
                    // leaves zero.
                    decimal decimalTmp = originalDecimal * new decimal(Math.Pow(10, sourceMetadata.Scale));
                    decimalTmp = decimalTmp - decimal.Truncate(decimalTmp);
                    if (decimal.Zero != decimalTmp)
                    {
                        ExceptionBuilder.PostWarning(warningListener,
                            WarningCode.FRACTIONAL_TRUNC, Properties.Resources.FRACTIONAL_TRUNC, originalDecimal, Properties.Resources.TYPE_STRING);
                    }
                }

                if (KeepNumStringLeadingZero)
                {
                    StringBuilder sb = new StringBuilder("0.");
                    sb.Append(new String('0', (int)sourceMetadata.Scale));
                    sb.Append("");

                    // A format such as "0.00" for scale 2 always shows a leading digit and pads
                    // fractions, so 0.5 gives "0.50". Extra digits are rounded by the formatter,
                    // not cut.
                    return originalDecimal.ToString(sb.ToString());
                }
                else
                {
                    StringBuilder sb = new StringBuilder("#.");
                    sb.Append(new String('0', (int)sourceMetadata.Scale));
                    sb.Append("");

                    // "#." suppresses the leading zero, so 0.5 at scale 2 gives ".50" and -0.5
                    // gives "-.50".
                    string convertedStr = originalDecimal.ToString(sb.ToString());
                    // Return "0" instead of an empty string for a zero value.
                    if (String.IsNullOrEmpty(convertedStr))
                    {
                        // At scale 0, a value that rounds to zero, such as 0.4, formats as an
                        // empty string and so returns "0".
                        return "0";
                    }
                    return convertedStr;
                }
            }
        }
        #endregion // Conversions to String
    }
}
