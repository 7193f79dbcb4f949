using System;
using System.Text;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    //A generic type conversion class.
    public partial class DataConverter
    {
        //This function converts a SQL_TYPE_INTERVAL_MINUTE_TO_SECOND type value to a SQL_TYPE_INTERVAL_HOUR_TO_MINUTE value;
        //both are represented internally by a DSITimeSpan.
        private static object MinuteToSecondIntervalToHourToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Minutes above 59 carry into hours, e.g. 135 minutes becomes 2 hours 15 minutes; the
            // seconds and fraction are dropped because the target has no field for them.
            DSITimeSpan converted = new DSITimeSpan(interval.Minute / 60, interval.Minute % 60, 0, 0);
            // The sign is kept as a separate flag, so every field stays non-negative and only this
            // flag marks a negative interval.
            converted.IsNegative = interval.IsNegative;

            // Any non-zero second or fraction is lost in the result, so a truncation warning (or
            // error, depending on PostWarningOrError) is raised.
            if (interval.Second != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_MINUTE_TO_SECOND type value to a SQL_TYPE_INTERVAL_HOUR_TO_SECOND value;
        //both are represented internally by a DSITimeSpan.
        private static object MinuteToSecondIntervalToHourToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Seconds and fraction carry over unchanged, so nothing is lost and no warning is
            // needed; 75 minutes 3.5 seconds becomes 1 hour 15 minutes 3.5 seconds.
            DSITimeSpan converted = new DSITimeSpan(interval.Minute / 60, interval.Minute % 60, interval.Second, interval.Fraction);
            converted.IsNegative = interval.IsNegative;
            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_MINUTE_TO_SECOND type value to a string;
        //the former is represented internally by a DSITimeSpan.
        private static object MinuteToSecondIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // The sign is written as a literal minus ahead of the first field because the fields
            // themselves are never negative.
            StringBuilder format = new StringBuilder(interval.IsNegative ? "-{0:" : "{0:");

            if (PadLeadingIntervalField)
            {
                // Pads the minute field with zeros to the declared leading precision, e.g. a
                // precision of 3 gives the format "000" and 5 minutes prints as "005".
                format.Append(new string('0', (int)sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                //Non-numerical format specifiers don't get padded; this just ensures there is a minimum number of digits.
                format.Append("0");
            }

            // Seconds always print as two digits, and the fraction prints with as many zero
            // placeholders as the source precision.
            format.Append("}:{1:00}.{2:");
            //Doing this the clumsy way, because 0-placeholders just don't seem to work right with TimeSpan ToString().
            format.Append(new string('0', (int)sourceMetadata.Precision));
            format.Append("}");

            // With precision 2 and padding off, 5 minutes 7 seconds and fraction 30 give
            // "5:07.30".
            return string.Format(format.ToString(), interval.Minute, interval.Second, interval.Fraction);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a decimal;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToDecimal(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Fraction is stored as an integer count at the source precision, so it must be scaled
            // down to a decimal part.
            decimal wholeSeconds = System.Convert.ToDecimal(interval.Second);
            decimal fractionOfSeconds = System.Convert.ToDecimal(interval.Fraction);

            if (fractionOfSeconds != 0)
            {
                // Divides by 10 once per digit of precision, e.g. fraction 250 at precision 3
                // becomes 0.250; a zero fraction skips the loop.
                for (int i = (int)sourceMetadata.Precision; i > 0; i--)
                {
                    fractionOfSeconds /= 10;
                }
            }

            if(interval.IsNegative)
            {
                // The sign flag applies to the whole value, seconds and fraction together.
                return -(wholeSeconds + fractionOfSeconds);
            }

            return wholeSeconds + fractionOfSeconds;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a 8-bit signed integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            // The fraction cannot fit an integer target, so its loss is reported before the whole
            // seconds are converted.
            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT8 : Resources.TYPE_UINT8);
            }

            if (interval.IsNegative)
            {
                // Convert.ToSByte throws OverflowException when the seconds fall outside -128 to
                // 127.
                return System.Convert.ToSByte(-interval.Second);
            }
            return System.Convert.ToSByte(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a unsigned 8-bit integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT8 : Resources.TYPE_UINT8);
            }

            if (interval.IsNegative)
            {
                // A negative zero interval has no magnitude, so it maps to 0 instead of being
                // rejected as out of range.
                if (interval.Second == 0 && interval.Fraction == 0)
                {
                    return (byte)0;
                }

                // Any other negative value cannot be unsigned; the error message shows the source
                // value as interval text, so no target metadata is passed.
                throw ExceptionBuilder.CreateException
                (
                    ErrorCode.DIAG_NUM_VAL_OUT_OF_RANGE,
                    Resources.CONVERSION_ERROR,
                    Resources.TYPE_SECOND,
                    Resources.TYPE_UINT8,
                    SecondIntervalToString(source, sourceMetadata, null, warningListener)
                );
            }

            // Convert.ToByte throws OverflowException above 255.
            return System.Convert.ToByte(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a 16-bit signed integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT16 : Resources.TYPE_UINT16);
            }

            if (interval.IsNegative)
            {
                // Convert.ToInt16 throws OverflowException outside the 16-bit signed range.
                return System.Convert.ToInt16(-interval.Second);
            }
            return System.Convert.ToInt16(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a unsigned 16-bit integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT16 : Resources.TYPE_UINT16);
            }

            if (interval.IsNegative)
            {
                // Negative zero is accepted as 0; other negative values cannot be unsigned.
                if (interval.Second == 0 && interval.Fraction == 0)
                {
                    return (UInt16)0;
                }

                throw ExceptionBuilder.CreateException
                (
                    ErrorCode.DIAG_NUM_VAL_OUT_OF_RANGE,
                    Resources.CONVERSION_ERROR,
                    Resources.TYPE_SECOND,
                    Resources.TYPE_UINT16,
                    SecondIntervalToString(source, sourceMetadata, null, warningListener)
                );
            }

            return System.Convert.ToUInt16(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a 32-bit signed integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT32 : Resources.TYPE_UINT32);
            }

            if (interval.IsNegative)
            {
                // Convert.ToInt32 throws OverflowException outside the 32-bit signed range.
                return System.Convert.ToInt32(-interval.Second);
            }
            return System.Convert.ToInt32(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a unsigned 32-bit integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if(interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT32 : Resources.TYPE_UINT32);
            }

            if(interval.IsNegative)
            {
                // Negative zero is accepted as 0; other negative values cannot be unsigned.
                if (interval.Second == 0 && interval.Fraction == 0)
                {
                    return (UInt32)0;
                }

                throw ExceptionBuilder.CreateException
                (
                    ErrorCode.DIAG_NUM_VAL_OUT_OF_RANGE,
                    Resources.CONVERSION_ERROR,
                    Resources.TYPE_SECOND,
                    Resources.TYPE_UINT32,
                    SecondIntervalToString(source, sourceMetadata, null, warningListener)
                );
            }

            return System.Convert.ToUInt32(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a 64-bit signed integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT64 : Resources.TYPE_UINT64);
            }

            if (interval.IsNegative)
            {
                // Here the value is widened to 64 bits before negating, unlike the narrower signed
                // conversions, which negate first.
                return -System.Convert.ToInt64(interval.Second);
            }
            return System.Convert.ToInt64(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a unsigned 64-bit integer;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;

            if (interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE,
                    targetMetadata.IsSigned ? Resources.TYPE_INT64 : Resources.TYPE_UINT64);
            }

            if (interval.IsNegative)
            {
                // Negative zero is accepted as 0; other negative values cannot be unsigned.
                if (interval.Second == 0 && interval.Fraction == 0)
                {
                    return (UInt64)0;
                }

                throw ExceptionBuilder.CreateException
                (
                    ErrorCode.DIAG_NUM_VAL_OUT_OF_RANGE,
                    Resources.CONVERSION_ERROR,
                    Resources.TYPE_SECOND,
                    Resources.TYPE_UINT64,
                    SecondIntervalToString(source, sourceMetadata, null, warningListener)
                );
            }

            return System.Convert.ToUInt64(interval.Second);
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_DAY value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToDayInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // 86400 seconds make one day; e.g. 200000 seconds give 2 days, and the remaining 27200
            // seconds are dropped.
            DSITimeSpan converted = new DSITimeSpan(interval.Second / 86400, 0);
            converted.IsNegative = interval.IsNegative;

            // The warning fires whenever any seconds are left over after whole days, or any
            // fraction exists.
            if (interval.Second % 86400 != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_DAY_TO_HOUR value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToDayToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // 90000 seconds give 1 day and (90000 / 3600) % 24 = 1 hour.
            DSITimeSpan converted = new DSITimeSpan(interval.Second / 86400, (interval.Second / 3600) % 24);
            converted.IsNegative = interval.IsNegative;

            // A remainder below one hour is the part lost in this target.
            if (interval.Second % 3600 != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_DAY_TO_MINUTE value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToDayToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // 90061 seconds give 1 day, 1 hour and 1 minute, and the last second is dropped.
            DSITimeSpan converted = new DSITimeSpan(interval.Second / 86400, (interval.Second / 3600) % 24, (interval.Second / 60) % 60, 0, 0);
            converted.IsNegative = interval.IsNegative;

            if (interval.Second % 60 != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_DAY_TO_SECOND value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToDayToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Every part is kept, so no warning applies; 90061.5 seconds become 1 day 1:01:01.5.
            DSITimeSpan converted = new DSITimeSpan(interval.Second / 86400, (interval.Second / 3600) % 24, (interval.Second / 60) % 60, interval.Second % 60, interval.Fraction);
            converted.IsNegative = interval.IsNegative;
            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_HOUR value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToHourInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Hours are not wrapped at 24 here because the target has no day field; 90000 seconds
            // give 25 hours.
            DSITimeSpan converted = new DSITimeSpan(0, interval.Second / 3600);
            converted.IsNegative = interval.IsNegative;

            if (interval.Second % 3600 != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_HOUR_TO_MINUTE value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToHourToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Hours are left unwrapped and minutes wrapped at 60; 3725 seconds give 1 hour 2
            // minutes, and 5 seconds are dropped.
            DSITimeSpan converted = new DSITimeSpan(0, interval.Second / 3600, (interval.Second / 60) % 60, 0, 0);
            converted.IsNegative = interval.IsNegative;

            if (interval.Second % 60 != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_HOUR_TO_SECOND value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToHourToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Every part is kept, so no warning applies; hours are not wrapped at 24.
            DSITimeSpan converted = new DSITimeSpan(0, interval.Second / 3600, (interval.Second / 60) % 60, interval.Second % 60, interval.Fraction);
            converted.IsNegative = interval.IsNegative;
            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_MINUTE value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToMinuteInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Minutes are left unwrapped, e.g. 3725 seconds give 62 minutes.
            DSITimeSpan converted = new DSITimeSpan(0, interval.Second / 60, 0, 0);
            converted.IsNegative = interval.IsNegative;

            if (interval.Second % 60 != 0 || interval.Fraction != 0)
            {
                PostWarningOrError(
                    WarningCode.FRACTIONAL_TRUNC,
                    ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata,
                    targetMetadata,
                    warningListener,
                    Resources.FRACTIONAL_TRUNC_NO_VALUE, targetMetadata.Type);
            }

            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a SQL_TYPE_INTERVAL_MINUTE_TO_SECOND value;
        //both are represented internally by a DSITimeSpan.
        private static object SecondIntervalToMinuteToSecondInterval(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            // Only seconds wrap at 60, and the fraction is copied with its precision unchanged.
            DSITimeSpan converted = new DSITimeSpan(0, interval.Second/60, interval.Second%60, interval.Fraction);
            converted.IsNegative = interval.IsNegative;
            return converted;
        }

        //This function converts a SQL_TYPE_INTERVAL_SECOND type value to a string;
        //the former is represented internally by a DSITimeSpan.
        private static object SecondIntervalToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            DSITimeSpan interval = (DSITimeSpan)source;
            StringBuilder format = new StringBuilder(interval.IsNegative ? "-{0:" : "{0:");

            if (PadLeadingIntervalField)
            {
                // Pads the seconds field to the declared leading precision; the fraction below
                // uses the fractional precision.
                format.Append(new string('0', (int)sourceMetadata.LengthOrIntervalPrecision));
            }
            else
            {
                //Non-numerical format specifiers don't get padded; this just ensures there is a minimum number of digits.
                format.Append("0");
            }

            format.Append("}.{1:");
            //Doing this the clumsy way, because 0-placeholders just don't seem to work right with TimeSpan ToString().
            format.Append(new string('0', (int)sourceMetadata.Precision));
            format.Append("}");

            // With precision 3 and padding off, 7 seconds and fraction 5 give "7.005".
            return string.Format(format.ToString(), interval.Second, interval.Fraction);
        }

        //A delegate that contains a conversion routine.
        protected delegate object ConvertDelegate(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener);
    }
}
