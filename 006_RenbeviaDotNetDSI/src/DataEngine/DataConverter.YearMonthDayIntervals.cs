/*
 * Converts year-month and day-time interval values into numbers, strings and other interval shapes
 * for DataConverter. Each conversion routine takes the same four parameters, casts the boxed
 * source to DSIMonthSpan or DSITimeSpan, and returns a new boxed value. Spans hold each field as a
 * magnitude with the sign kept apart in IsNegative, so numeric targets negate the field while
 * interval targets copy the flag. Routines that drop finer fields report FRACTIONAL_TRUNC through
 * PostWarningOrError, and routines that fold fields into a larger leading field then check that
 * field against the target's precision. String targets build a composite format whose leading
 * field width depends on PadLeadingIntervalField and the source precision.
 */
using System;
using System.Linq;
using System.Text;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Provides the conversion implementations to convert data from one type to another.
    /// </summary>
    public partial class DataConverter
    {
        #region "Private Static Methods"
        /// <summary>
        /// Checks a month interval to see whether there is an overflow for its leading month field.
        /// If there is an overflow, an exception is thrown.
        /// </summary>
        /// <param name="monthSpan">The month interval to be checked.</param>
        /// <param name="metadata">The provides the constraints for the designated types.</param>
        private static void CheckLeadingMonth(DSIMonthSpan monthSpan, TypeMetadata metadata)
        {
            // The limit is 10 raised to the target's leading precision, so the month count may not
            // have more digits than that precision allows: precision 2 gives 100, so Month 99
            // passes and Month 100 throws. Month is compared against the double that Math.Pow
            // returns.
            if (monthSpan.Month >= Math.Pow(10, metadata.LengthOrIntervalPrecision))
            {
                // ExceptionBuilder only builds the exception and this method throws it, with the
                // target type and its precision as message arguments. Callers have already built
                // their result when they call here, so this throw is what stops an oversized value
                // from being returned.
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Properties.Resources.INTERVAL_FIELD_OVERFLOW, metadata.Type,
                    metadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Checks a year interval to see whether there is an overflow for its leading year field.
        /// If there is an overflow, an exception is thrown.
        /// </summary>
        /// <param name="monthSpan">The year interval to be checked.</param>
        /// <param name="metadata">The provides the constraints for the designated types.</param>
        private static void CheckLeadingYear(DSIMonthSpan monthSpan, TypeMetadata metadata)
        {
            // Same digit-count rule as CheckLeadingMonth, applied to Year. Callers pass a span
            // whose Year is already derived, for example Year 2 from 30 months, so the check sees
            // the final leading value.
            if (monthSpan.Year >= Math.Pow(10, metadata.LengthOrIntervalPrecision))
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Properties.Resources.INTERVAL_FIELD_OVERFLOW, metadata.Type,
                    metadata.LengthOrIntervalPrecision.ToString());
            }
        }

        #region "Year Interval Conversions"

        /// <summary>
        /// The decimal result is the year count with the sign applied from IsNegative: a negative
        /// interval with Year 2 yields -2. Month, both metadata objects and the listener play no
        /// part.
        /// </summary>
        private static object YearIntervalToDecimal(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToDecimal(-span.Year);
            }
            else
            {
                return System.Convert.ToDecimal(span.Year);
            }
        }

        /// <summary>
        /// Same sign handling for a signed byte. System.Convert throws OverflowException when the
        /// signed year does not fit the target, so a Year of 200 fails here with that exception
        /// instead of the interval overflow diagnostic.
        /// </summary>
        private static object YearIntervalToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToSByte(-span.Year);
            }
            else
            {
                return System.Convert.ToSByte(span.Year);
            }
        }

        /// <summary>
        /// For an unsigned target the negated year of a negative interval is below zero, so
        /// System.Convert throws OverflowException whenever the interval is negative and Year is
        /// nonzero. A zero year converts to 0 whichever way the flag is set.
        /// </summary>
        private static object YearIntervalToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToByte(-span.Year);
            }
            else
            {
                return System.Convert.ToByte(span.Year);
            }
        }

        /// <summary>
        /// Signed 16-bit variant of the same pattern; any signed year from -32768 to 32767
        /// converts, and anything outside that throws OverflowException.
        /// </summary>
        private static object YearIntervalToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt16(-span.Year);
            }
            else
            {
                return System.Convert.ToInt16(span.Year);
            }
        }

        /// <summary>
        /// Unsigned 16-bit variant; positive years up to 65535 convert, and a negative nonzero year
        /// throws OverflowException as in the byte case.
        /// </summary>
        private static object YearIntervalToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt16(-span.Year);
            }
            else
            {
                return System.Convert.ToUInt16(span.Year);
            }
        }

        /// <summary>
        /// Signed 32-bit variant; the sign is applied before System.Convert, so the range test
        /// covers the signed value.
        /// </summary>
        private static object YearIntervalToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt32(-span.Year);
            }
            else
            {
                return System.Convert.ToInt32(span.Year);
            }
        }

        /// <summary>
        /// Unsigned 32-bit variant; like every unsigned target here, a negative nonzero year throws
        /// OverflowException.
        /// </summary>
        private static object YearIntervalToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt32(-span.Year);
            }
            else
            {
                return System.Convert.ToUInt32(span.Year);
            }
        }

        /// <summary>
        /// Signed 64-bit variant of the same negate-then-convert pattern.
        /// </summary>
        private static object YearIntervalToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt64(-span.Year);
            }
            else
            {
                return System.Convert.ToInt64(span.Year);
            }
        }

        /// <summary>
        /// Unsigned 64-bit variant; a negative nonzero year throws OverflowException.
        /// </summary>
        private static object YearIntervalToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt64(-span.Year);
            }
            else
            {
                return System.Convert.ToUInt64(span.Year);
            }
        }

        private static object YearIntervalToMonthInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // Years fold into months and the sign flag is copied, leaving Year at zero so the
            // result is a pure month interval: 3 years give Month 36.
            DSIMonthSpan mInterval = new DSIMonthSpan(0, span.Year * 12) { IsNegative = span.IsNegative };
            // The target's precision is used, not the source's: 9 years give 108 months, and a
            // target precision of 2 rejects that because 108 >= 100.
            CheckLeadingMonth(mInterval, targetMetadata);
            return mInterval;
        }

        private static object YearIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // The minus sign is written as literal text ahead of the placeholder because Year
            // holds only a magnitude and never goes negative itself.
            StringBuilder formatStringBuilder = new StringBuilder(span.IsNegative ? "-{0:" : "{0:");
            if (PadLeadingIntervalField)
            {
                // Pads with as many zeros as the source's leading precision, as a custom numeric
                // format: precision 4 and Year 7 give the format {0:0000} and the text 0007, or
                // -0007 for a negative interval.
                formatStringBuilder.Append(new string('0', sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                // A single 0 placeholder prints the number with no leading zeros, so Year 7 prints
                // as 7.
                formatStringBuilder.Append("0");
            }
            formatStringBuilder.Append("}");

            return string.Format(formatStringBuilder.ToString(), span.Year);
        }

        #endregion //"Year Interval Conversions"

        #region "Year To Month Interval Conversions"

        private static object YearToMonthIntervalToYearInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // Only the year and the sign survive; the month field is dropped, so 2-05 becomes 2.
            DSIMonthSpan ymInterval = new DSIMonthSpan(span.Year, 0) { IsNegative = span.IsNegative };
            if (span.Month != 0)
            {
                // The dropped months go to PostWarningOrError, which gets both the truncation
                // warning code and an overflow error code plus the listener. When that call
                // returns, the truncated value is still returned.
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return ymInterval;
        }

        private static object YearToMonthIntervalToMonthInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // The month count is the leftover months plus Year times 12: 2 years 5 months give 5 +
            // 24 = 29.
            DSIMonthSpan ymInterval = new DSIMonthSpan(0, span.Month) { IsNegative = span.IsNegative };
            if (span.Year != 0)
            {
                ymInterval.Month += span.Year * 12;
            }
            // The summed total is what gets checked, so a value that fits as year-month can still
            // overflow here: 8-05 is 101 months and fails precision 2.
            CheckLeadingMonth(ymInterval, targetMetadata);

            return ymInterval;
        }

        private static object YearToMonthIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // The sign again precedes the whole text, so it applies to both the year and the month
            // parts.
            StringBuilder formatStringBuilder = new StringBuilder(span.IsNegative ? "-{0:" : "{0:");
            if (PadLeadingIntervalField)
            {
                formatStringBuilder.Append(new string('0', sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                formatStringBuilder.Append("0");
            }
            // Months are always two digits after a hyphen: Year 2, Month 5 at padded precision 2
            // prints 02-05, and unpadded prints 2-05.
            formatStringBuilder.Append("}-{1:00}");

            return string.Format(formatStringBuilder.ToString(), span.Year, span.Month);
        }

        #endregion //"Year To Month Interval Conversions"

        #region "Month Interval Conversions"

        /// <summary>
        /// Month-interval numeric conversions mirror the year ones, applying IsNegative to the
        /// Month magnitude; Year is not read, so a span with a nonzero Year would have it ignored.
        /// </summary>
        private static object MonthIntervalToDecimal(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToDecimal(-span.Month);
            }
            else
            {
                return System.Convert.ToDecimal(span.Month);
            }
        }

        /// <summary>
        /// Signed byte target; System.Convert throws OverflowException for a signed month count
        /// outside -128 to 127.
        /// </summary>
        private static object MonthIntervalToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToSByte(-span.Month);
            }
            else
            {
                return System.Convert.ToSByte(span.Month);
            }
        }

        /// <summary>
        /// Unsigned byte target; a negative nonzero month count throws OverflowException, and
        /// counts above 255 do too.
        /// </summary>
        private static object MonthIntervalToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToByte(-span.Month);
            }
            else
            {
                return System.Convert.ToByte(span.Month);
            }
        }

        /// <summary>
        /// Signed 16-bit variant of the negate-then-convert pattern.
        /// </summary>
        private static object MonthIntervalToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt16(-span.Month);
            }
            else
            {
                return System.Convert.ToInt16(span.Month);
            }
        }

        /// <summary>
        /// Unsigned 16-bit variant; negative nonzero counts throw OverflowException.
        /// </summary>
        private static object MonthIntervalToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt16(-span.Month);
            }
            else
            {
                return System.Convert.ToUInt16(span.Month);
            }
        }

        /// <summary>
        /// Signed 32-bit variant.
        /// </summary>
        private static object MonthIntervalToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt32(-span.Month);
            }
            else
            {
                return System.Convert.ToInt32(span.Month);
            }
        }

        /// <summary>
        /// Unsigned 32-bit variant; negative nonzero counts throw OverflowException.
        /// </summary>
        private static object MonthIntervalToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt32(-span.Month);
            }
            else
            {
                return System.Convert.ToUInt32(span.Month);
            }
        }

        /// <summary>
        /// Signed 64-bit variant.
        /// </summary>
        private static object MonthIntervalToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt64(-span.Month);
            }
            else
            {
                return System.Convert.ToInt64(span.Month);
            }
        }

        /// <summary>
        /// Unsigned 64-bit variant; negative nonzero counts throw OverflowException.
        /// </summary>
        private static object MonthIntervalToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt64(-span.Month);
            }
            else
            {
                return System.Convert.ToUInt64(span.Month);
            }
        }

        private static object MonthIntervalToYearInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // Integer division keeps whole years only: 30 months give Year 2 and lose 6 months.
            DSIMonthSpan yInterval = new DSIMonthSpan(span.Month / 12, 0) { IsNegative = span.IsNegative };
            // A nonzero remainder means months were lost. The truncation report runs before the
            // year check, so if PostWarningOrError throws, the overflow check is never reached.
            if (span.Month % 12 != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                     Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            // The derived year must fit the target precision: 1200 months give 100 years, which
            // precision 2 rejects.
            CheckLeadingYear(yInterval, targetMetadata);
            return yInterval;
        }

        private static object MonthIntervalToYearToMonthInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;

            // Splits months into whole years and a remainder with nothing lost: 30 months give
            // Year 2, Month 6. No truncation report is needed, and only the leading year is
            // range-checked.
            DSIMonthSpan ymInterval = new DSIMonthSpan(span.Month / 12, span.Month % 12) { IsNegative = span.IsNegative };
            CheckLeadingYear(ymInterval, targetMetadata);
            return ymInterval;
        }

        private static object MonthIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSIMonthSpan span = (DSIMonthSpan)source;
            // Same leading-field formatting as the year-interval case, applied to Month.
            StringBuilder formatStringBuilder = new StringBuilder(span.IsNegative ? "-{0:" : "{0:");
            if (PadLeadingIntervalField)
            {
                // Width comes from the source precision: precision 3 and Month 14 print 014.
                formatStringBuilder.Append(new string('0', sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                formatStringBuilder.Append("0");
            }
            formatStringBuilder.Append("}");
            return string.Format(formatStringBuilder.ToString(), span.Month);
        }

        #endregion //"Month Interval Conversions"

        #region "Day Interval Conversions"

        /// <summary>
        /// Day-interval numeric conversions follow the same pattern on DSITimeSpan.Day. Hour and
        /// finer fields are not read, and no truncation is reported for them.
        /// </summary>
        private static object DayIntervalToDecimal(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToDecimal(-span.Day);
            }
            else
            {
                return System.Convert.ToDecimal(span.Day);
            }
        }

        /// <summary>
        /// Signed byte target; a signed day count outside -128 to 127 makes System.Convert throw
        /// OverflowException.
        /// </summary>
        private static object DayIntervalToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;

            if (span.IsNegative)
            {
                return System.Convert.ToSByte(-span.Day);
            }
            else
            {
                return System.Convert.ToSByte(span.Day);
            }
        }

        /// <summary>
        /// Unsigned byte target; a negative nonzero day count throws OverflowException.
        /// </summary>
        private static object DayIntervalToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;

            if (span.IsNegative)
            {
                return System.Convert.ToByte(-span.Day);
            }
            else
            {
                return System.Convert.ToByte(span.Day);
            }
        }

        /// <summary>
        /// Signed 16-bit variant.
        /// </summary>
        private static object DayIntervalToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt16(-span.Day);
            }
            else
            {
                return System.Convert.ToInt16(span.Day);
            }
        }

        /// <summary>
        /// Unsigned 16-bit variant; negative nonzero day counts throw OverflowException.
        /// </summary>
        private static object DayIntervalToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt16(-span.Day);
            }
            else
            {
                return System.Convert.ToUInt16(span.Day);
            }
        }

        /// <summary>
        /// Signed 32-bit variant.
        /// </summary>
        private static object DayIntervalToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt32(-span.Day);
            }
            else
            {
                return System.Convert.ToInt32(span.Day);
            }
        }

        /// <summary>
        /// Unsigned 32-bit variant; negative nonzero day counts throw OverflowException.
        /// </summary>
        private static object DayIntervalToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt32(-span.Day);
            }
            else
            {
                return System.Convert.ToUInt32(span.Day);
            }
        }

        /// <summary>
        /// Signed 64-bit variant.
        /// </summary>
        private static object DayIntervalToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToInt64(-span.Day);
            }
            else
            {
                return System.Convert.ToInt64(span.Day);
            }
        }

        /// <summary>
        /// Unsigned 64-bit variant; negative nonzero day counts throw OverflowException.
        /// </summary>
        private static object DayIntervalToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            if (span.IsNegative)
            {
                return System.Convert.ToUInt64(-span.Day);
            }
            else
            {
                return System.Convert.ToUInt64(span.Day);
            }
        }

        private static object DayIntervalToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Days become hours at 24 per day, with the sign flag copied: 3 days give 72 hours and
            // a zero day field.
            DSITimeSpan dhInterval = new DSITimeSpan(0, span.Day * 24) { IsNegative = span.IsNegative };

            // The whole hour count is checked against the target's leading precision: 5 days give
            // 120 hours, which exceeds the 100 limit of precision 2.
            CheckLeadingHour(dhInterval, targetMetadata);
            return dhInterval;
        }

        private static object DayIntervalToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // At 1440 minutes per day, 2 days give 2880 minutes, which is then checked as the
            // leading minute field.
            DSITimeSpan dmInterval = new DSITimeSpan(0, span.Day * 24 * 60, 0, 0) { IsNegative = span.IsNegative };

            CheckLeadingMinute(dmInterval, targetMetadata);
            return dmInterval;
        }

        private static object DayIntervalToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // At 86400 seconds per day, 2 days give 172800 seconds, which is then checked as the
            // leading second field.
            DSITimeSpan dsInterval = new DSITimeSpan(0, 0, span.Day * 24 * 3600, 0) { IsNegative = span.IsNegative };

            CheckLeadingSecond(dsInterval, targetMetadata);
            return dsInterval;
        }

        private static object DayIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;

            StringBuilder formatStringBuilder = new StringBuilder(span.IsNegative ? "-{0:" : "{0:");
            if (PadLeadingIntervalField)
            {
                // Padding width is the source's leading precision, so Day 5 at precision 2 prints
                // 05.
                formatStringBuilder.Append(new string('0', sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                formatStringBuilder.Append("0");
            }
            formatStringBuilder.Append("}");
            return string.Format(formatStringBuilder.ToString(), span.Day);
        }

        #endregion //"Day Interval Conversions"

        #region "Day To Hour Interval Conversions"

        private static object DayToHourIntervalToDayInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Keeps the day and drops the hour, so 3 05 becomes 3 and the nonzero hour is reported
            // as truncation.
            DSITimeSpan dInterval = new DSITimeSpan(span.Day, 0) { IsNegative = span.IsNegative };
            if (span.Hour != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                     Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return dInterval;
        }

        private static object DayToHourIntervalToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Hours are Hour plus Day times 24: 3 05 gives 5 + 72 = 77 hours.
            DSITimeSpan dhInterval = new DSITimeSpan(0, span.Hour) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dhInterval.Hour += span.Day * 24;
            }
            // The check covers the combined hours, so a small day field can still overflow once
            // folded: 4 05 gives 101 hours and fails precision 2.
            CheckLeadingHour(dhInterval, targetMetadata);

            return dhInterval;
        }

        private static object DayToHourIntervalToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Starts from a zeroed span and adds each field in minutes: 1 02 gives 1440 + 120 =
            // 1560 minutes. Nothing is dropped, so only the leading minute check runs.
            DSITimeSpan dmInterval = new DSITimeSpan(0, 0) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dmInterval.Minute += span.Day * 24 * 60;
            }
            if (span.Hour != 0)
            {
                dmInterval.Minute += span.Hour * 60;
            }
            CheckLeadingMinute(dmInterval, targetMetadata);

            return dmInterval;
        }

        private static object DayToHourIntervalToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Day, Hour and Minute are each folded into seconds: 1 02 gives 86400 + 7200 = 93600
            // seconds.
            DSITimeSpan dsInterval = new DSITimeSpan(0, 0) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dsInterval.Second += span.Day * 24 * 3600;
            }
            if (span.Hour != 0)
            {
                dsInterval.Second += span.Hour * 3600;
            }
            if (span.Minute != 0)
            {
                dsInterval.Second += span.Minute * 60;
            }
            CheckLeadingSecond(dsInterval, targetMetadata);

            return dsInterval;
        }

        private static object DayToHourIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;

            StringBuilder formatStringBuilder = new StringBuilder(span.IsNegative ? "-{0:" : "{0:");
            if (PadLeadingIntervalField)
            {
                formatStringBuilder.Append(new string('0', sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                formatStringBuilder.Append("0");
            }
            // A space separates day and hour, and the hour is always two digits: Day 3, Hour 5
            // prints 3 05 unpadded.
            formatStringBuilder.Append("} {1:00}");

            return string.Format(formatStringBuilder.ToString(), span.Day, span.Hour);
        }

        #endregion //"Day To Hour Interval Conversions"

        #region "Day To Minute Interval Conversions"

        private static object DayToMinuteIntervalToHourToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Hours and minutes are kept and days move into hours: 1 03:15 becomes 27:15. The
            // minute field is copied unchanged, so only the hour needs checking.
            DSITimeSpan dmInterval = new DSITimeSpan(span.Hour, span.Minute, 0, 0) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dmInterval.Hour += span.Day * 24;
            }

            CheckLeadingHour(dmInterval, targetMetadata);
            return dmInterval;
        }

        private static object DayToMinuteIntervalToDayInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            DSITimeSpan dInterval = new DSITimeSpan(span.Day, 0) { IsNegative = span.IsNegative };
            // Only the day survives, so a nonzero hour or minute counts as lost precision.
            if (span.Hour != 0 || span.Minute != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return dInterval;
        }

        private static object DayToMinuteIntervalToDayToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Day and hour are kept unchanged, so only a nonzero minute is lost and reported.
            DSITimeSpan dhInterval = new DSITimeSpan(span.Day, span.Hour) { IsNegative = span.IsNegative };
            if (span.Minute != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return dhInterval;
        }

        private static object DayToMinuteIntervalToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Hours are Hour plus Day times 24, and minutes are dropped: 1 03:15 gives 27 hours.
            DSITimeSpan hInterval = new DSITimeSpan(0, span.Hour) { IsNegative = span.IsNegative };

            if (span.Day != 0)
            {
                hInterval.Hour += span.Day * 24;
            }
            // Here CheckLeadingHour runs before the truncation report, the opposite order from
            // MonthIntervalToYearInterval. Swapping the two would change which problem surfaces
            // first when a value both overflows and loses minutes.
            CheckLeadingHour(hInterval, targetMetadata);

            if (span.Minute != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return hInterval;
        }

              private static object DayToMinuteIntervalToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // All fields fold into minutes: 1 02:30 gives 30 + 1440 + 120 = 1590 minutes.
            DSITimeSpan dmInterval = new DSITimeSpan(0, span.Minute, 0, 0) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dmInterval.Minute += span.Day * 24 * 60;
            }
            if (span.Hour != 0)
            {
                dmInterval.Minute += span.Hour * 60;
            }
            CheckLeadingMinute(dmInterval, targetMetadata);

            return dmInterval;
        }

        private static object DayToMinuteIntervalToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // The span is default-constructed and the sign set afterwards. Only Second is filled
            // in, so 1 02:30 gives 86400 + 7200 + 1800 = 95400 seconds.
            DSITimeSpan dsInterval = new DSITimeSpan();
           
            dsInterval.IsNegative = span.IsNegative;
            if (span.Day != 0)
            {
                dsInterval.Second += span.Day * 24 * 3600;
            }
            if (span.Hour != 0)
            {
                dsInterval.Second += span.Hour * 3600;
            }
            if (span.Minute != 0)
            {
                dsInterval.Second += span.Minute * 60;
            }
            CheckLeadingSecond(dsInterval, targetMetadata);

            return dsInterval;
        }

        private static object DayToMinuteIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;

            StringBuilder formatStringBuilder = new StringBuilder(span.IsNegative ? "-{0:" : "{0:");
            if (PadLeadingIntervalField)
            {
                formatStringBuilder.Append(new string('0', sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                formatStringBuilder.Append("0");
            }
            // Prints the day, a space, then two-digit hour and minute: 1 02:30 unpadded, or 001
            // 02:30 when padded at precision 3.
            formatStringBuilder.Append("} {1:00}:{2:00}");

            return string.Format(formatStringBuilder.ToString(), span.Day, span.Hour, span.Minute);
        }
        #endregion //"Day To Minute Interval Conversions"

        #region "Day To Second Interval Conversions"

        private static object DayToSecondIntervalToDayToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            DSITimeSpan dhInterval = new DSITimeSpan(span.Day, span.Hour) { IsNegative = span.IsNegative };
            // Minute, second and fraction are all dropped, so a nonzero value in any one of them
            // is reported.
            if (span.Minute != 0 || span.Second != 0 || span.Fraction != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return dhInterval;
        }

        private static object DayToSecondIntervalToDayToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // The five-argument form keeps day, hour and minute and zeroes the last two fields, so
            // only seconds and the fraction can be lost.
            DSITimeSpan dmInterval = new DSITimeSpan(span.Day, span.Hour, span.Minute, 0, 0) { IsNegative = span.IsNegative };
            if (span.Second != 0 || span.Fraction != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return dmInterval;
        }

        private static object DayToSecondIntervalToDayInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            DSITimeSpan dInterval = new DSITimeSpan(span.Day, 0) { IsNegative = span.IsNegative };
            // Every field below the day is dropped, so any nonzero hour, minute, second or
            // fraction triggers the report.
            if (span.Hour != 0 || span.Minute != 0 || span.Second != 0 || span.Fraction != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return dInterval;
        }

        private static object DayToSecondIntervalToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Days fold into hours as in the day-to-minute case; minutes, seconds and the fraction
            // are dropped.
            DSITimeSpan hInterval = new DSITimeSpan(0, span.Hour) { IsNegative = span.IsNegative };

            if (span.Day != 0)
            {
                hInterval.Hour += span.Day * 24;
            }
            CheckLeadingHour(hInterval, targetMetadata);

            // Truncation is reported only after the hour check, in the same order as
            // DayToMinuteIntervalToHourInterval.
            if (span.Minute != 0 || span.Second != 0 || span.Fraction != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return hInterval;
        }

        private static object DayToSecondIntervalToHourToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Hours absorb days and minutes are copied: 2 05:10:30 becomes 53:10, losing the 30
            // seconds.
            DSITimeSpan dmInterval = new DSITimeSpan(span.Hour, span.Minute, 0, 0) { IsNegative = span.IsNegative };

            if (span.Day != 0)
            {
                dmInterval.Hour += span.Day * 24;
            }

            CheckLeadingHour(dmInterval, targetMetadata);

            // Seconds or a fraction would be lost, so either one being nonzero is reported after
            // the hour check.
            if (span.Second != 0 || span.Fraction != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return dmInterval;
        }

        private static object DayToSecondIntervalToHourToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            //No warnings, since no truncation occurred.
            DSITimeSpan span = (DSITimeSpan)source;
            // The fraction carries over unchanged and days fold into hours: 2 05:10:30 becomes
            // 53:10:30.
            DSITimeSpan dsInterval = new DSITimeSpan(span.Hour, span.Minute, span.Second, span.Fraction) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dsInterval.Hour += span.Day * 24;
            }

            // Only the leading hour needs checking, since minute, second and fraction keep their
            // source values.
            CheckLeadingHour(dsInterval, targetMetadata);
            return dsInterval;
        }

        private static object DayToSecondIntervalToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Days and hours fold into minutes: 1 01:05:07 gives 5 + 1440 + 60 = 1505 minutes, and
            // the 7 seconds are dropped.
            DSITimeSpan dmInterval = new DSITimeSpan(0, span.Minute, 0, 0) { IsNegative = span.IsNegative };
            if (span.Day != 0)
            {
                dmInterval.Minute += span.Day * 24 * 60;
            }
            if (span.Hour != 0)
            {
                dmInterval.Minute += span.Hour * 60;
            }
            CheckLeadingMinute(dmInterval, targetMetadata);

            // The report follows the minute check, so an overflow check runs even when seconds
            // were lost.
            if (span.Second != 0 || span.Fraction != 0)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, warningListener,
                    Properties.Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return dmInterval;
        }

        private static object DayToSecondIntervalToMinuteToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan span = (DSITimeSpan)source;
            // Days and hours fold into minutes while seconds and the fraction carry over: 1
            // 01:05:07 gives 1505 minutes and 7 seconds.
            DSITimeSpan dsInterval = new DSITimeSpan(0, span.Minute, span.Second, span.Fraction) { IsNegative = span.IsNegative };

            if (span.Day != 0)
            {
                dsInterval.Minute += span.Day * 24 * 60;
            }

            if (span.Hour != 0)
            {
                dsInterval.Minute += span.Hour * 60;
            }

            // Nothing is dropped here, so the leading minute check is the only validation.
            CheckLeadingMinute(dsInterval, targetMetadata);
            return dsInterval;
        }

        #endregion //"Day To Second Interval Conversions"
        #endregion //"Private Static Methods"

    }
}
