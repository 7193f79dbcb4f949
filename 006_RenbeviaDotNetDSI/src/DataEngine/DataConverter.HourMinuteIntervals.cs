/*
 * Converts interval values held in DSITimeSpan between interval layouts, and turns single-field
 * hour or minute intervals into integers, decimals and strings. Every converter is a private
 * static method with the same parameters and casts the boxed source to DSITimeSpan first. The code
 * treats each field as a magnitude and keeps the sign in IsNegative, so every interval-to-interval
 * converter builds a new DSITimeSpan and copies that flag. When a target is narrower and non-zero
 * lower fields would be dropped, the result is truncated and PostWarningOrError is called with
 * FRACTIONAL_TRUNC and DIAG_INTERVAL_OVERFLOW. Conversions that fold higher fields into a leading
 * minute or second field pass the result to CheckLeadingMinute or CheckLeadingSecond once folding
 * is finished.
 */
using System;
using System.Data.SqlTypes;
using System.Text;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    // This class provides utility functions to DSI Clients for converting data between different types.

    public partial class DataConverter
    {
           #region Interval to Interval

        /// <summary>
        /// Flattens a day-to-second interval into one second count and keeps the fraction and sign.
        /// For example, 1 day 02:03:04 becomes 86400 + 7200 + 180 + 4 = 93784 seconds, with the
        /// fraction unchanged. No field is lost, so nothing is reported as truncated.
        /// </summary>
        private static object DayToSecondIntervalToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            // The four arguments are filled here as hour, minute, second and fraction, as in the
            // other four-argument calls in this file. The result therefore starts with only the
            // source's own seconds and fraction, and each higher field is added to Second
            // afterwards.
            DSITimeSpan  returnInterval = new DSITimeSpan(0, 0, sourceInterval.Second, sourceInterval.Fraction);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            // Don't overwrite non-zero seconds with zero.
            if (sourceInterval.Day != 0)
            {
                // One day is 24 * 3600 = 86400 seconds. This is added to the seconds already
                // seeded in the result, so a source with day 2 and second 7 ends up with 172807
                // before the hour and minute terms are added.
                returnInterval.Second += sourceInterval.Day * 24 * 3600;
            }

            if (sourceInterval.Hour != 0)
            {
                returnInterval.Second += sourceInterval.Hour * 3600;
            }

            if (sourceInterval.Minute != 0)
            {
                returnInterval.Second += sourceInterval.Minute * 60;
            }

            // Runs only after the day, hour and minute terms have all been added. The check then
            // sees the final leading second value together with the target metadata, not a partial
            // sum.
            CheckLeadingSecond(returnInterval, targetMetadata);

            return returnInterval;
        }

        /// <summary>
        /// Formats a day-to-second interval as "day hh:mm:ss.fraction". The day width comes from
        /// the source's interval precision, and the fraction width comes from the source's
        /// Precision. The target metadata and the listener are not consulted.
        /// </summary>
        private static object DayToSecondIntervalToString(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            // The minus sign is written as a literal before the first placeholder. The fields
            // themselves are magnitudes, so IsNegative is the only source of the sign in the
            // output.
            StringBuilder formatString = new StringBuilder( sourceInterval.IsNegative ? "-{0:" : "{0:");
            // With padding on, the leading field gets as many zero placeholders as
            // LengthOrIntervalPrecision, so day 5 at precision 3 prints as 005. Without padding, a
            // single 0 placeholder prints the minimum number of digits, so it prints 5.
            if(PadLeadingIntervalField)
            {
                formatString.Append ( new string('0', sourceMetadata.LengthOrIntervalPrecision ));
            }
            else
            {
                formatString.Append("0");
            }
            // Hour, minute and second always print as two digits because of their fixed 00
            // formats. Only the leading day field has a variable width.
            formatString.Append("} {1:00}:{2:00}:{3:00}.{4:");

            // The fraction is printed as an integer with Precision zero placeholders, so a
            // fraction of 45 at precision 3 prints as 045 after the dot. Zero placeholders only
            // set a minimum width, so a value with more digits is printed in full.
            formatString.Append(new string('0', (int)sourceMetadata.Precision ));
            formatString.Append("}");
        

            // Worked case: a negative interval of 5 days 03:07:09 with fraction 1234, padding on,
            // interval precision 3 and precision 6. The format string is -{0:000}
            // {1:00}:{2:00}:{3:00}.{4:000000}, and the result is -005 03:07:09.001234.
            return string.Format(formatString.ToString(), sourceInterval.Day, sourceInterval.Hour,
                                 sourceInterval.Minute, sourceInterval.Second, sourceInterval.Fraction);
        }

        /// <summary>
        /// Returns the hour field as a decimal and negates it when IsNegative is set. A negative
        /// interval of 7 hours gives -7m; any other field in the value is ignored.
        /// </summary>
        private static object HourIntervalToDecimal(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                // The hour is cast to Int64 before it is negated, so the signed value exists
                // before Convert picks the decimal overload.
                return System.Convert.ToDecimal(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToDecimal(sourceInterval.Hour);
        }

        /// <summary>
        /// Follows the same sign pattern as the decimal converter, but targets sbyte.
        /// Convert.ToSByte throws OverflowException outside -128 to 127, so an interval of 200
        /// hours fails whether it is positive or negative.
        /// </summary>
        private static object HourIntervalToSInt8(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                // Negating the Int64 gives the signed hour count, and Convert then range-checks it
                // against sbyte.
                return System.Convert.ToSByte(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToSByte(sourceInterval.Hour);
        }

        /// <summary>
        /// For this unsigned target, a negative interval with a non-zero hour produces a negative
        /// Int64, which Convert.ToByte rejects with OverflowException. A negative interval of zero
        /// hours negates to 0 and converts without error.
        /// </summary>
        private static object HourIntervalToUInt8(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                // The negated value is below zero whenever the hour is non-zero, so only a zero
                // hour gets past this branch.
                return System.Convert.ToByte(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToByte(sourceInterval.Hour);
        }

        /// <summary>
        /// Hour to short with the same sign handling. Convert.ToInt16 throws OverflowException for
        /// counts beyond -32768 to 32767.
        /// </summary>
        private static object HourIntervalToSInt16(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToInt16(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToInt16(sourceInterval.Hour);
        }

        /// <summary>
        /// Hour to ushort. As with the other unsigned targets, a negative non-zero hour throws
        /// OverflowException, and a positive count above 65535 also throws.
        /// </summary>
        private static object HourIntervalToUInt16(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToUInt16(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToUInt16(sourceInterval.Hour);
        }

        /// <summary>
        /// Hour to int. Because the value is negated as Int64, negation happens before
        /// Convert.ToInt32 range-checks the result.
        /// </summary>
        private static object HourIntervalToSInt32(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToInt32(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToInt32(sourceInterval.Hour);
        }

        /// <summary>
        /// Hour to uint. Any negative interval with a non-zero hour makes Convert.ToUInt32 throw
        /// OverflowException.
        /// </summary>
        private static object HourIntervalToUInt32(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToUInt32(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToUInt32(sourceInterval.Hour);
        }

        /// <summary>
        /// Hour to long. The negated value is already Int64, so Convert.ToInt64 passes it through
        /// unchanged.
        /// </summary>
        private static object HourIntervalToSInt64(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToInt64(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToInt64(sourceInterval.Hour);
        }

        /// <summary>
        /// Hour to ulong. A negative non-zero hour produces a negative Int64, which
        /// Convert.ToUInt64 rejects with OverflowException.
        /// </summary>
        private static object HourIntervalToUInt64(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToUInt64(-(Int64)sourceInterval.Hour);
            }
            return System.Convert.ToUInt64(sourceInterval.Hour);
        }

        /// <summary>
        /// Keeps only whole days from an hour interval. For example, 50 hours becomes 2 days, and
        /// the 2 leftover hours trigger the truncation report.
        /// </summary>
        private static object HourIntervalToDayInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The two-argument calls in this file are filled as day then hour. Here the hour slot
            // is 0, so any remainder is dropped from the result.
            DSITimeSpan  daysInterval = new DSITimeSpan(sourceInterval.Hour / 24, 0);
            daysInterval.IsNegative = sourceInterval.IsNegative;
            // Any hour count not divisible by 24 loses data, so it is reported. The truncated
            // result is already built and is returned after the report call.
            if( 0 != sourceInterval.Hour % 24)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return daysInterval;
        }

        /// <summary>
        /// A lossless split of hours into days and hours. For example, 50 hours becomes 2 days 2
        /// hours, so there is nothing to report.
        /// </summary>
        private static object HourIntervalToDayToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The integer quotient and remainder together always add back to the original hour
            // count, because 24 * (Hour / 24) + Hour % 24 equals Hour.
            DSITimeSpan  daysToHoursInterval = new DSITimeSpan(sourceInterval.Hour / 24, sourceInterval.Hour % 24);
            daysToHoursInterval.IsNegative = sourceInterval.IsNegative;
            return daysToHoursInterval;
        }

        /// <summary>
        /// Moves the hour count into the minute slot. For example, 3 hours becomes 180 minutes.
        /// </summary>
        private static object HourIntervalToMinuteInterval(
           object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The four arguments are hour, minute, second and fraction, so Hour * 60 lands in the
            // minute slot and every other slot is zero.
            DSITimeSpan  minutesInterval = new DSITimeSpan(0, sourceInterval.Hour * 60, 0, 0 );
            minutesInterval.IsNegative = sourceInterval.IsNegative;
            // The leading minute field can now be up to 60 times the source hour, so it is handed
            // to CheckLeadingMinute with the target metadata before being returned.
            CheckLeadingMinute(minutesInterval, targetMetadata);
            return minutesInterval;
        }

        /// <summary>
        /// Moves the hour count into the second slot at 3600 seconds per hour. For example, 2 hours
        /// becomes 7200 seconds, and CheckLeadingSecond then sees the grown leading field.
        /// </summary>
        private static object HourIntervalToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            DSITimeSpan  secondsInterval = new DSITimeSpan(0, 0, sourceInterval.Hour * 3600, 0);
            secondsInterval.IsNegative = sourceInterval.IsNegative;
            CheckLeadingSecond(secondsInterval, targetMetadata);
            return secondsInterval;
        }

        /// <summary>
        /// Prints the hour field alone, using the same sign prefix and padding rule as the other
        /// string converters. Hour 7 at interval precision 2 prints 07 with padding on, or -07 when
        /// negative.
        /// </summary>
        private static object HourIntervalToString(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            StringBuilder formatString = new StringBuilder( sourceInterval.IsNegative ? "-{0:" : "{0:");
            if(PadLeadingIntervalField)
            {
                formatString.Append ( new string('0', sourceMetadata.LengthOrIntervalPrecision ));
            }
            else
            {
                formatString.Append("0");
            }
            formatString.Append("}");
            
            return string.Format(formatString.ToString(), sourceInterval.Hour);
        }

        /// <summary>
        /// Keeps only whole days from an hour-to-minute interval. For example, 49:30 becomes 2
        /// days, and both the 1 leftover hour and the 30 minutes count as lost.
        /// </summary>
        private static object HourToMinuteIntervalToDayInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The day is taken from the hour field alone. Minutes can never add up to a day here,
            // because they sit below the hour field.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            
            // Either a partial day of hours or any non-zero minute triggers the report, so 48:00
            // converts without a report but 48:01 does not.
            if( 0 != sourceInterval.Hour % 24 || 0 != sourceInterval.Minute)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata, 
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Drops the minutes from an hour-to-minute interval. For example, 5:45 becomes hour 5, and
        /// the 45 minutes are reported as truncated.
        /// </summary>
        private static object HourToMinuteIntervalToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The day slot is 0 and the hours are copied unsplit, so 30:10 becomes an hour
            // interval of 30 rather than 1 day 6 hours.
            DSITimeSpan  returnInterval = new DSITimeSpan(0, sourceInterval.Hour);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if(0 != sourceInterval.Minute)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Folds hours into minutes. For example, 2:15 becomes 135 minutes, and CheckLeadingMinute
        /// sees the grown value.
        /// </summary>
        private static object HourToMinuteIntervalToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The result starts from the source minutes so they are kept, and the hours are added
            // on top of them.
            DSITimeSpan  returnInterval = new DSITimeSpan( 0, sourceInterval.Minute, 0, 0 );
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if( 0 != sourceInterval.Hour)
            {
                // Adds 60 minutes per hour. With hour 0 this line would add nothing, so the guard
                // above only skips a step that changes nothing.
                returnInterval.Minute +=  sourceInterval.Hour * 60;
            }
            CheckLeadingMinute(returnInterval, targetMetadata);
            return returnInterval;
        }

        /// <summary>
        /// Builds a seconds-only interval from an hour-to-minute value. For example, 1:30 becomes
        /// 3600 + 1800 = 5400 seconds. The source has no seconds or fraction to carry.
        /// </summary>
        private static object HourToMinuteIntervalToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            // The result starts from the parameterless DSITimeSpan, and the two additions below
            // accumulate into its Second. The sum therefore relies on that Second starting at
            // zero.
            DSITimeSpan  returnInterval = new DSITimeSpan();

            returnInterval.IsNegative = sourceInterval.IsNegative;


             // The hour and minute terms are added independently, so their order does not matter.
             // CheckLeadingSecond is called only after both have been added.
             if(0 != sourceInterval.Hour)
            {
                returnInterval.Second +=  sourceInterval.Hour * 3600;
            }
            if(0 != sourceInterval.Minute)
            {
                returnInterval.Second +=  sourceInterval.Minute * 60;
            }
            CheckLeadingSecond(returnInterval, targetMetadata);
            return returnInterval;
        }


        /// <summary>
        /// Splits the hours into days and hours and drops the minutes. For example, 30:20 becomes 1
        /// day 6 hours, and the 20 minutes are reported.
        /// </summary>
        private static object HourToMinuteIntervalToDayToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // Quotient and remainder by 24 divide the hour count between the day and hour slots
            // without loss.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, sourceInterval.Hour % 24);
            returnInterval.IsNegative = sourceInterval.IsNegative;

            if( 0 != sourceInterval.Minute)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }
        
        /// <summary>
        /// A lossless regrouping of an hour-to-minute interval into days, hours and minutes. For
        /// example, 30:20 becomes 1 day 06:20, so there is no report.
        /// </summary>
        private static object HourToMinuteIntervalToDayToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The five arguments are filled as day, hour, minute, second and fraction, and the
            // last two are zero because the source carries neither.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, sourceInterval.Hour % 24, sourceInterval.Minute, 0, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;

            return returnInterval;
        }
       
        /// <summary>
        /// Prints "hour:minute" using the shared sign and leading-field rules. For example, a
        /// negative 5:07 without padding prints -5:07.
        /// </summary>
        private static object HourToMinuteIntervalToString(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            StringBuilder formatString = new StringBuilder( sourceInterval.IsNegative ? "-{0:" : "{0:");
            if(PadLeadingIntervalField)
            {
                formatString.Append ( new string('0', sourceMetadata.LengthOrIntervalPrecision ));
            }
            else
            {
                formatString.Append("0");
            }
            // The minute always prints as two digits, so 5 hours 7 minutes gives 5:07, not 5:7.
            formatString.Append("}:{1:00}");

            return string.Format(formatString.ToString(), sourceInterval.Hour, sourceInterval.Minute);
        }

        /// <summary>
        /// Keeps only whole days from an hour-to-second interval. For example, 48:00:00 with a zero
        /// fraction converts to 2 days without a report.
        /// </summary>
        private static object HourToSecondIntervalToDayInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // Only the hour field contributes to the day count. The minute, second and fraction
            // fields are dropped entirely.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            
            // Any leftover partial day of hours, or any non-zero minute, second or fraction,
            // triggers the truncation report. The result is returned in every case.
            if( 0 != sourceInterval.Hour % 24 || 0 != sourceInterval.Minute ||
                0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Keeps the hour field unsplit and drops everything below it. For example, 30:15:00
        /// becomes an hour interval of 30, and the 15 minutes are reported.
        /// </summary>
        private static object HourToSecondIntervalToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            // The day slot is zero, so the full hour count stays in the hour field, however large
            // it is.
            DSITimeSpan  returnInterval = new DSITimeSpan(0, sourceInterval.Hour);

            returnInterval.IsNegative = sourceInterval.IsNegative;

            if( 0 != sourceInterval.Minute || 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Folds hours into minutes and drops the seconds and fraction. For example, 2:15:30
        /// becomes 135 minutes, and the 30 seconds are reported.
        /// </summary>
        private static object HourToSecondIntervalToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The result starts from the source minutes, and 60 per hour is added below, which
            // keeps the source's own minutes.
            DSITimeSpan  returnInterval = new DSITimeSpan(0, sourceInterval.Minute, 0, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;

            if(0 != sourceInterval.Hour)
            {
                returnInterval.Minute +=  sourceInterval.Hour * 60;
            }
            // The leading-minute check runs before the truncation report, so it sees the final
            // folded value and runs whether or not anything is dropped.
            CheckLeadingMinute(returnInterval, targetMetadata);
            // Only seconds and fraction can be lost here, because hours and minutes are both
            // folded into the minute slot.
            if( 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Flattens an hour-to-second interval into seconds. For example, 1:02:03 becomes 3600 +
        /// 120 + 3 = 3723 seconds. The fraction and sign are kept, and nothing is reported because
        /// nothing is lost.
        /// </summary>
        private static object HourToSecondIntervalToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan) source;
            // The result is seeded with the source's seconds and fraction, so the hour and minute
            // terms are added to them rather than replacing them.
            DSITimeSpan  returnInterval = new DSITimeSpan(0, 0, sourceInterval.Second, sourceInterval.Fraction);
            returnInterval.IsNegative = sourceInterval.IsNegative;

            // Don't overwrite non-zero seconds with zero.
            if(sourceInterval.Hour != 0)
            {
                returnInterval.Second += sourceInterval.Hour * 3600;
            }

            if(sourceInterval.Minute != 0)
            {
                returnInterval.Second += sourceInterval.Minute * 60;
            }
            CheckLeadingSecond(returnInterval, targetMetadata);
            return returnInterval;
        }

        /// <summary>
        /// Splits the hours into days and hours and drops the rest. For example, 50:10:00 becomes 2
        /// days 2 hours, and the 10 minutes are reported.
        /// </summary>
        private static object HourToSecondIntervalToDayToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, sourceInterval.Hour % 24);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if( 0 != sourceInterval.Minute || 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Regroups into days, hours and minutes and drops the seconds and fraction. For example,
        /// 50:10:05 becomes 2 days 02:10, and the 5 seconds are reported.
        /// </summary>
        private static object HourToSecondIntervalToDayToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, sourceInterval.Hour % 24, sourceInterval.Minute, 0, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;

            if( 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// A lossless regrouping into days through seconds. For example, 30:15:20 becomes 1 day
        /// 06:15:20 with the same fraction, so there is no report.
        /// </summary>
        private static object HourToSecondIntervalToDayToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // Only the hour field is divided; the minute, second and fraction fields are copied
            // into their own slots as they are.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour / 24, sourceInterval.Hour % 24, sourceInterval.Minute, sourceInterval.Second,sourceInterval.Fraction);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            return returnInterval;
        }

        /// <summary>
        /// Keeps the hours and minutes and drops the seconds and fraction. The hours are not split
        /// into days, so 30:15:20 becomes 30:15, and the 20 seconds are reported.
        /// </summary>
        private static object HourToSecondIntervalToHourToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The four arguments put the hour and minute in the first two slots and zero the
            // second and fraction.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Hour, sourceInterval.Minute, 0, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if( 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return returnInterval;
        }

        /// <summary>
        /// Folds hours into minutes and keeps the seconds and fraction. For example, 2:15:30
        /// becomes 135 minutes 30 seconds, with nothing reported.
        /// </summary>
        private static object HourToSecondIntervalToMinuteToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // The result starts with the source minute, second and fraction, and the hour is
            // folded into Minute afterwards.
            DSITimeSpan  returnInterval = new DSITimeSpan( 0, sourceInterval.Minute, sourceInterval.Second, sourceInterval.Fraction );
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if( 0 != sourceInterval.Hour)
            {
                returnInterval.Minute +=  sourceInterval.Hour * 60;
            }
            CheckLeadingMinute(returnInterval, targetMetadata);
            return returnInterval;
        }


        /// <summary>
        /// Prints "hour:minute:second.fraction" using the shared sign and padding rules. For
        /// example, 12:05:09 with fraction 25 at precision 3, without padding, prints 12:05:09.025.
        /// </summary>
        private static object HourToSecondIntervalToString(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            StringBuilder formatString = new StringBuilder( sourceInterval.IsNegative ? "-{0:" : "{0:");
            if(PadLeadingIntervalField)
            {
                formatString.Append ( new string('0', sourceMetadata.LengthOrIntervalPrecision ));
            }
            else
            {
                formatString.Append("0");
            }
            // The minute and second are fixed at two digits, and the fraction placeholder is left
            // open so its width can be appended next.
            formatString.Append("}:{1:00}:{2:00}.{3:");
            // Precision is cast to int to set the fraction's zero-placeholder count, and the same
            // minimum-width rule as in the day-to-second formatter applies.
            formatString.Append(new string('0', (int)sourceMetadata.Precision ));
            formatString.Append("}");

            return string.Format(formatString.ToString(), sourceInterval.Hour,
                                 sourceInterval.Minute, sourceInterval.Second, sourceInterval.Fraction);
        }

        /// <summary>
        /// Returns the minute field as a decimal, negated when IsNegative is set. Any other field
        /// is ignored.
        /// </summary>
        private static object MinuteIntervalToDecimal(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToDecimal(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToDecimal(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to sbyte. Convert.ToSByte throws OverflowException outside -128 to 127, so a
        /// negative interval of 129 minutes fails.
        /// </summary>
        private static object MinuteIntervalToSInt8(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToSByte(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToSByte(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to byte. Any negative interval with a non-zero minute becomes a negative Int64,
        /// which Convert.ToByte rejects with OverflowException, and so do counts above 255.
        /// </summary>
        private static object MinuteIntervalToUInt8(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToByte(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToByte(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to short, with the Int64 negation done before Convert range-checks the value.
        /// </summary>
        private static object MinuteIntervalToSInt16(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToInt16(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToInt16(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to ushort. A negative non-zero minute throws OverflowException, as it does for
        /// every unsigned target.
        /// </summary>
        private static object MinuteIntervalToUInt16(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToUInt16(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToUInt16(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to int, with the same sign handling as the other integer converters.
        /// </summary>
        private static object MinuteIntervalToSInt32(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToInt32(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToInt32(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to uint. A negative non-zero minute makes Convert.ToUInt32 throw
        /// OverflowException.
        /// </summary>
        private static object MinuteIntervalToUInt32(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToUInt32(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToUInt32(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to long. The negated Int64 is passed through unchanged.
        /// </summary>
        private static object MinuteIntervalToSInt64(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToInt64(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToInt64(sourceInterval.Minute);
        }

        /// <summary>
        /// Minute to ulong. A negative non-zero minute makes Convert.ToUInt64 throw
        /// OverflowException.
        /// </summary>
        private static object MinuteIntervalToUInt64(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            if(sourceInterval.IsNegative)
            {
                return System.Convert.ToUInt64(-(Int64)sourceInterval.Minute);
            }
            return System.Convert.ToUInt64(sourceInterval.Minute);
        }

        /// <summary>
        /// Keeps whole days from a minute interval at 1440 minutes per day. For example, 3000
        /// minutes becomes 2 days, and the 120 leftover minutes are reported.
        /// </summary>
        private static object MinuteIntervalToDayInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The two-argument form takes day then hour, and the hour is zero here, so no part of
            // the remainder survives.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if(0 != sourceInterval.Minute % 1440 )
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Splits a minute count into days and hours and drops the leftover minutes. For example,
        /// 1530 minutes becomes 1 day 1 hour, and the 30 minutes are reported.
        /// </summary>
        private static object MinuteIntervalToDayToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // Minute / 1440 gives the whole days, and (Minute / 60) % 24 gives the hours left
            // within the last day. For example, 1530 gives 1 and 25 % 24 = 1.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440, (sourceInterval.Minute / 60) % 24, 0,0,0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            // The check is modulo 60, not 1440, because whole hours are kept in the result, so
            // only minutes below an hour are lost.
            if(0 != sourceInterval.Minute % 60 )
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// A lossless split of minutes into days, hours and minutes. For example, 1530 becomes 1
        /// day 01:30, so there is no report.
        /// </summary>
        private static object MinuteIntervalToDayToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The minute slot takes Minute % 60, completing the decomposition: 1440 * 1 + 60 * 1 +
            // 30 gives back 1530.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440, (sourceInterval.Minute / 60) % 24, sourceInterval.Minute % 60,0,0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            return returnInterval;
        }


        /// <summary>
        /// Keeps whole hours from a minute interval without splitting them into days. For example,
        /// 150 minutes becomes 2 hours, and the 30 leftover minutes are reported.
        /// </summary>
        private static object MinuteIntervalToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;

            // With a zero day slot, a large count such as 3000 minutes stays as 50 hours rather
            // than becoming 2 days 2 hours.
            DSITimeSpan  returnInterval = new DSITimeSpan(0,sourceInterval.Minute / 60 );
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if( 0 != sourceInterval.Minute % 60)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// A lossless regrouping of minutes into hours and minutes. For example, 150 becomes 2:30,
        /// and the hours are not split into days.
        /// </summary>
        private static object MinuteIntervalToHourToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
 
            // The four arguments put the quotient by 60 in the hour slot and the remainder in the
            // minute slot.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 60, sourceInterval.Minute % 60, 0, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            return returnInterval;
        }

        /// <summary>
        /// Converts minutes to seconds. For example, 90 minutes becomes 5400 seconds, and
        /// CheckLeadingSecond then sees the grown leading field.
        /// </summary>
        private static object MinuteIntervalToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // Minute * 60 goes into the second slot, and the fraction is zero because a minute
            // interval carries none.
            DSITimeSpan  returnInterval = new DSITimeSpan(0,0,sourceInterval.Minute * 60, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            CheckLeadingSecond(returnInterval, targetMetadata);
            return returnInterval;
        }
        
        /// <summary>
        /// Prints the minute field alone, using the shared sign prefix and leading-field padding.
        /// For example, a negative 45 at interval precision 3 with padding prints -045.
        /// </summary>
        private static object MinuteIntervalToString(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            StringBuilder formatString = new StringBuilder( sourceInterval.IsNegative ? "-{0:" : "{0:");
            if(PadLeadingIntervalField)
            {
                formatString.Append ( new string('0', sourceMetadata.LengthOrIntervalPrecision ));
            }
            else
            {
                formatString.Append("0");
            }
            formatString.Append("}");

            return string.Format(formatString.ToString(), sourceInterval.Minute);
        }

        /// <summary>
        /// Keeps whole days from a minute-to-second interval. For example, 2880:00 becomes 2 days
        /// without a report, while 2880:01 is reported.
        /// </summary>
        private static object MinuteToSecondIntervalToDayInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // Only the minute field feeds the day count, so the seconds and fraction never add to
            // it.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            // Any partial day of minutes, or any non-zero second or fraction, triggers the report,
            // and the truncated result is still returned.
            if(0 != sourceInterval.Minute % 1440 || 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Keeps whole hours from a minute-to-second interval, unsplit into days. For example,
        /// 125:00 becomes 2 hours, and the 5 minutes are reported.
        /// </summary>
        private static object MinuteToSecondIntervalToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            DSITimeSpan  returnInterval = new DSITimeSpan(0,sourceInterval.Minute / 60);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if(0 != sourceInterval.Minute % 60 || 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Keeps the minute field as it is and drops the seconds and fraction. There is no
        /// leading-minute check, because the minute value does not grow.
        /// </summary>
        private static object MinuteToSecondIntervalToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            DSITimeSpan  returnInterval = new DSITimeSpan(0, sourceInterval.Minute, 0, 0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if(0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Flattens a minute-to-second interval into seconds. For example, 2:05 becomes 125
        /// seconds, with the fraction and sign kept and no report.
        /// </summary>
        private static object MinuteToSecondIntervalToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {

            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            DSITimeSpan  returnInterval = new DSITimeSpan(0, 0, sourceInterval.Second, sourceInterval.Fraction);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if( sourceInterval.Minute != 0)
            {
                returnInterval.Second += sourceInterval.Minute * 60;
            }
            CheckLeadingSecond(returnInterval, targetMetadata);
            return returnInterval;
        }

        /// <summary>
        /// Splits the minutes into days and hours and drops the rest. For example, 1530:10 becomes
        /// 1 day 1 hour, and both the 30 minutes and the 10 seconds count as lost.
        /// </summary>
        private static object MinuteToSecondIntervalToDayToHourInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // Uses the same day and hour decomposition as the plain minute converters, with the
            // two-argument form taking day then hour.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440, (sourceInterval.Minute / 60) % 24);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            // Modulo 60 is used because whole hours survive, so only minutes below an hour,
            // seconds or a non-zero fraction trigger the report.
            if(0 != sourceInterval.Minute % 60 || 0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }
            return returnInterval;
        }

        /// <summary>
        /// Regroups the minutes into days, hours and minutes and drops the seconds and fraction.
        /// For example, 1530:10 becomes 1 day 01:30, and the 10 seconds are reported.
        /// </summary>
        private static object MinuteToSecondIntervalToDayToMinuteInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The five arguments are filled as day, hour, minute, second and fraction, so the last
            // two are zeroed and only the minute field is decomposed.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440,
                                                          (sourceInterval.Minute / 60) % 24, sourceInterval.Minute % 60,
                                                          0,0);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            if(0 != sourceInterval.Second || 0 != sourceInterval.Fraction)
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, sourceMetadata, targetMetadata,
                                   warningListener, Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);

            }
            return returnInterval;
        }

        /// <summary>
        /// A lossless regrouping of a minute-to-second interval into days through seconds. For
        /// example, 1530:10 becomes 1 day 01:30:10 with the same fraction and sign.
        /// </summary>
        private static object MinuteToSecondIntervalToDayToSecondInterval(
            object                  source,
            TypeMetadata            sourceMetadata,
            TypeMetadata            targetMetadata,
            IWarningListener        warningListener)
        {
            DSITimeSpan  sourceInterval = (DSITimeSpan)source;
            
            // The minute field is split by 1440 and 60 as in the other minute converters, while
            // the second and fraction are copied unchanged into the last two slots.
            DSITimeSpan  returnInterval = new DSITimeSpan(sourceInterval.Minute / 1440,
                                                          (sourceInterval.Minute / 60) % 24, sourceInterval.Minute % 60,
                                                          sourceInterval.Second, sourceInterval.Fraction);
            returnInterval.IsNegative = sourceInterval.IsNegative;
            return returnInterval;
        }
 
        #endregion
    }
}
