/*
 * Converts boxed numbers and strings to 64-bit integers, float, double, decimal and day-time or
 * year-month interval spans. Most routines take the source object, the source and target
 * TypeMetadata and an IWarningListener, and return the result boxed as object. A source that may
 * arrive as SqlDecimal, decimal or string is normalized first, often by unwrapping the SqlDecimal
 * and recursing, so the main logic runs on a CLR decimal. When a fractional part is dropped, the
 * routines report FRACTIONAL_TRUNC through ExceptionBuilder.PostWarning or PostWarningOrError and
 * still return the truncated value. Several routines rethrow range failures with a type-specific
 * message, or as a DIAG_INTERVAL_OVERFLOW exception for interval targets, and interval results
 * pass a CheckLeading* helper before they are returned.
 */
using System;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSI.Properties;
using System.Globalization;
using System.Data.SqlTypes;

namespace Renbevia.DotNetDSI.DataEngine
{
    public partial class DataConverter
    {
        #region Helpers

        /// <summary>
        /// Truncates a decimal, string or SqlDecimal toward zero, converts it to ulong and posts
        /// FRACTIONAL_TRUNC when digits were dropped. Example: 42.9 becomes 42 with a warning,
        /// while 42 returns 42 with none.
        /// </summary>
        private static object DecimalToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // A SqlDecimal is unwrapped to its CLR decimal and the method recurses, so the code
            // below only ever sees a decimal or a string.
            if (source is SqlDecimal)
            {
                return DecimalToUInt64(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                // System.Convert parses with the current culture and throws FormatException for
                // non-numeric text.
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            decimal truncated = decimal.Truncate(value);

            // The conversion runs before the warning so the warning can name the produced type,
            // System.UInt64. A truncated value outside ulong's range, such as -1, throws
            // OverflowException here and no warning is posted. -0.7 truncates to zero, converts to
            // 0 and does post a warning.
            object returnValue = System.Convert.ToUInt64(truncated);
            if (value != truncated)
            {
                // The original source object is passed, so a string source is reported as it was
                // written.
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
            }
            return returnValue;
        }

        /// <summary>
        /// Truncates toward zero before converting, because System.Convert.ToInt64(double) rounds
        /// to nearest. Example: 3.75 gives 3 and -3.75 gives -3, each with a truncation warning.
        /// </summary>
        private static object DoubleToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The unboxing cast needs a boxed double exactly; any other boxed type throws
            // InvalidCastException.
            double sourceValue = (double)source;
            double truncated = System.Math.Truncate(sourceValue);

            try
            {
                // Out-of-range values, NaN and infinities make Convert throw OverflowException.
                // The catch replaces it with one carrying the OVERFLOW_INT64 message, so callers
                // get the same exception type with a target-specific text and no warning is
                // posted.
                object returnValue = System.Convert.ToInt64(truncated);
                if (sourceValue != truncated)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                }
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT64);
            }
        }

        /// <summary>
        /// Same scheme as DoubleToSInt64 with a ulong target. -0.5 truncates to -0.0, which
        /// converts to 0 and posts a warning, whereas -1.5 truncates to -1 and is rethrown as
        /// overflow with OVERFLOW_UINT64.
        /// </summary>
        private static object DoubleToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double sourceValue = (double)source;
            double truncated = System.Math.Truncate(sourceValue);

            try
            {
                object returnValue = System.Convert.ToUInt64(truncated);
                if (sourceValue != truncated)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                }
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT64);
            }
        }

        private static object SingleToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float sourceValue = (float)source;
            // Math.Truncate has no float overload, so the value widens to double and the result
            // narrows back. The narrowing is exact, because the integer part of a float is itself
            // representable as a float.
            float truncated = (float)System.Math.Truncate(sourceValue);

            try
            {
                object returnValue = System.Convert.ToInt64(truncated);
                // The comparison is made in float between the original and its truncation, so 2.5f
                // becoming 2 raises the warning and 2.0f does not.
                if (sourceValue != truncated)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                }
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT64);
            }
        }

        /// <summary>
        /// Same scheme as SingleToSInt64 with a ulong target: -0.5f yields 0 with a warning, while
        /// -1.5f is rethrown as overflow with OVERFLOW_UINT64.
        /// </summary>
        private static object SingleToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float sourceValue = (float)source;
            float truncated = (float)System.Math.Truncate(sourceValue);

            try
            {
                object returnValue = System.Convert.ToUInt64(truncated);
                if (sourceValue != truncated)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                }
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT64);
            }
        }

		/// <summary>
		/// Parses a string to long: an exact integer parse comes first, and a double parse serves
		/// as fallback so that text such as "12.7" or "1.5e3" is still accepted after truncation.
		/// </summary>
		private static object StringToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
		{
			string sourceValue = (string)source;
			try
			{
				// NumberStyles.Float allows a sign, a decimal point and an exponent. With no
				// provider this parse uses the current culture, while the fallback below uses the
				// invariant culture.
				return Int64.Parse(sourceValue, NumberStyles.Float);
			}
			catch (Exception)
			{
				//test if the string can be converted to a double.
				//if it can be, we can check for overflow and truncation
				double returnValue;
				if (false == Double.TryParse(sourceValue, NumberStyles.Float, CultureInfo.InvariantCulture, out returnValue))
				{
					//can't be converted to anything.  Rethrow the original exception
					throw;
				}
				else
				{
					long returnValueAsLong = 0;
					// The cast truncates toward zero: "12.7" gives 12 and "-12.7" gives -12. For
					// an out-of-range double its result is discarded, because the test below
					// rethrows.
					returnValueAsLong = (long)returnValue;
					// Int64.MaxValue becomes the double 2^63 here, so >= catches every double
					// above long's range. NaN is tested with Equals because NaN == NaN is false.
					// Any hit rethrows the original parse exception rather than a new overflow.
					if ((returnValue >= Int64.MaxValue) || (returnValue <= Int64.MinValue) ||
						returnValue.Equals(double.NaN) || returnValue.Equals(double.NegativeInfinity) || returnValue.Equals(double.PositiveInfinity))
					{
						throw;
					}

					// Converting the long back to double exposes a dropped fraction: 12.0 matches,
					// while 12.7 does not and posts a report through PostWarningOrError, which
					// also receives the DIAG_STR_RIGHT_TRUNC_ERR error code and both metadata
					// objects.
					if (System.Convert.ToDouble(returnValueAsLong) != returnValue) //conversion got truncated
					{
						PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR,
							sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_INT64);
					}

					// The truncated long is returned once the report call completes, so "12.7"
					// yields 12.
					return returnValueAsLong;
				}
			}
		}

		/// <summary>
		/// Unsigned counterpart of StringToSInt64: an exact UInt64 parse first, then an
		/// invariant-culture double fallback that truncates and range-checks. Text such as "-5"
		/// fails the first parse, reaches the inner test below through returnValue &lt; 0 and
		/// rethrows the original exception.
		/// </summary>
		private static object StringToUInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
		{
			string sourceValue = (string)source;

			try
			{
				return UInt64.Parse(sourceValue, NumberStyles.Float);
			}
			catch (Exception)
			{
				//test if the string can be converted to a double.
				//if it can be, we can check for overflow and truncation
				double returnValue;
				if (false == double.TryParse(sourceValue, NumberStyles.Float, CultureInfo.InvariantCulture, out returnValue))
				{
					//can't be converted to anything.  Rethrow the original exception
					throw;
				}
				else
				{
					ulong returnValueAsULong = 0;
					// A double at or above 2^64 (UInt64.MaxValue as a double) cannot be held by ulong.
					if (returnValue >= UInt64.MaxValue)
					{
						throw;
					}
					// The cast truncates toward zero, so "7.9" becomes 7; the comparison that
					// follows then differs and a truncation report is posted.
					returnValueAsULong = (ulong)returnValue;
					if (System.Convert.ToDouble(returnValueAsULong) != returnValue) //conversion got truncated
					{
						// The remaining range and special-value tests sit inside the truncation branch.
						// Negative values, NaN, infinities and values too large for ulong rethrow
						// the parse exception. A small negative fraction such as -0.5 also lands
						// here, because returnValue < 0.
						if (0 == returnValueAsULong && 1 < returnValue || returnValue < 0 || returnValue.Equals(double.NaN) || returnValue.Equals(double.NegativeInfinity) || returnValue.Equals(double.PositiveInfinity))
						{
							throw;
						}

						PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR,
							sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_UINT64);
					}

					return returnValueAsULong;
				}
			}
		}

        /// <summary>
        /// Direct IConvertible conversion with no warning path. Integral sources convert exactly or
        /// throw OverflowException, while System.Convert rounds floating sources to nearest, ties
        /// to even, where the Double and Single methods above truncate.
        /// </summary>
        private static object ToSInt64<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            return System.Convert.ToInt64((SourceT)source);
        }

        /// <summary>
        /// Unsigned twin of ToSInt64: negative or too-large sources throw OverflowException from
        /// System.Convert.
        /// </summary>
        private static object ToUInt64<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            return System.Convert.ToUInt64((SourceT)source);
        }

        /// <summary>
        /// Builds a day interval from an integral source: the magnitude goes into the first
        /// constructor argument, the sign into IsNegative, and CheckLeadingDay then validates
        /// against the target metadata. Example: -5 yields a span holding 5 with IsNegative set.
        /// </summary>
        private static object ToIntervalDay<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            try
            {
                // Every OverflowException in this block is caught below and rethrown as
                // DIAG_INTERVAL_OVERFLOW naming the target type and its LengthOrIntervalPrecision.
                // That covers a source beyond long, Math.Abs of long.MinValue, and a magnitude
                // above uint.MaxValue such as 5000000000.
                long sourceValue = System.Convert.ToInt64((SourceT)source);
                DSITimeSpan returnValue = new DSITimeSpan(System.Convert.ToUInt32(Math.Abs(sourceValue)), 0);
                if (sourceValue < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingDay(returnValue, targetMetadata);
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Same shape as ToIntervalDay, with the magnitude in the second of two constructor
        /// arguments and CheckLeadingHour as the check.
        /// </summary>
        private static object ToIntervalHour<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            try
            {
                long sourceValue = System.Convert.ToInt64((SourceT)source);
                DSITimeSpan returnValue = new DSITimeSpan(0, System.Convert.ToUInt32(Math.Abs(sourceValue)));
                if (sourceValue < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingHour(returnValue, targetMetadata);
                return returnValue;
            }
            catch(OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Same shape, using the four-argument constructor with the magnitude in the second slot
        /// and CheckLeadingMinute as the check.
        /// </summary>
        private static object ToIntervalMinute<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            try
            {
                long sourceValue = System.Convert.ToInt64((SourceT)source);
                DSITimeSpan returnValue = new DSITimeSpan(0, System.Convert.ToUInt32(Math.Abs(sourceValue)), 0, 0);
                if (sourceValue < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingMinute(returnValue, targetMetadata);
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Same shape, with the magnitude in the third of four slots and no fraction set, checked
        /// by CheckLeadingSecond.
        /// </summary>
        private static object ToIntervalSecond<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            try
            {
                long sourceValue = System.Convert.ToInt64((SourceT)source);
                DSITimeSpan returnValue = new DSITimeSpan(0, 0, System.Convert.ToUInt32(Math.Abs(sourceValue)), 0);
                if (sourceValue < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingSecond(returnValue, targetMetadata);
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Year-month counterpart: the magnitude is the second DSIMonthSpan argument,
        /// CheckLeadingMonth validates it, and overflow maps to DIAG_INTERVAL_OVERFLOW as in the
        /// day-time versions.
        /// </summary>
        private static object ToIntervalMonth<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            try
            {
                long sourceValue = System.Convert.ToInt64((SourceT)source);
                DSIMonthSpan returnValue = new DSIMonthSpan(0, System.Convert.ToUInt32(Math.Abs(sourceValue)));
                if (sourceValue < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingMonth(returnValue, targetMetadata);
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Same as ToIntervalMonth, but the magnitude is the first DSIMonthSpan argument and
        /// CheckLeadingYear validates it.
        /// </summary>
        private static object ToIntervalYear<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            try
            {
                long sourceValue = System.Convert.ToInt64((SourceT)source);
                DSIMonthSpan returnValue = new DSIMonthSpan(System.Convert.ToUInt32(Math.Abs(sourceValue)), 0);
                if (sourceValue < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingYear(returnValue, targetMetadata);
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Converts to float with no truncation warning: a SqlDecimal goes through SqlSingle, a
        /// string through System.Convert with the current culture, and a decimal through ToSingle.
        /// </summary>
        private static object DecimalToSingle(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if(source is SqlDecimal)
            {
                // SqlSingle.Value throws SqlNullValueException when the SqlDecimal was null.
                return ((SqlDecimal)source).ToSqlSingle().Value;
            }
            else if(source is string)
            {
                return ToSingle<string>(source, sourceMetadata, targetMetadata, warningListener);
            }
            else
            {
                return ToSingle<decimal>(source, sourceMetadata, targetMetadata, warningListener);
            }
        }

        /// <summary>
        /// Splits a decimal into whole seconds and a fraction scaled to targetMetadata.Precision
        /// digits. Example with precision 2: 12.345 gives Second 12 and Fraction 34, from 34.5,
        /// plus a truncation report, while 12.34 gives 12 and 34 with none.
        /// </summary>
        private static object DecimalToIntervalSecond(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToIntervalSecond(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            DSITimeSpan returnValue = new DSITimeSpan();
            // The sign is taken from the untruncated value and the value is made positive before
            // splitting, so -0.5 with precision 1 still gives a negative span with Second 0 and
            // Fraction 5.
            if (value < 0)
            {
                returnValue.IsNegative = true;
                value *= -1;
            }

            try
            {
                decimal truncated = decimal.Truncate(value);
                // Math.Pow returns a double that is cast to decimal. Because value is non-negative
                // here, value - truncated lies in [0, 1), so scaledDecimal stays below
                // 10^Precision.
                decimal scaledDecimal = (value - truncated) * (decimal)System.Math.Pow(10, targetMetadata.Precision);
                decimal fraction = decimal.Truncate(scaledDecimal);

                // System.Convert throws OverflowException for a field above uint.MaxValue; the
                // catch below turns it into the interval overflow error.
                returnValue.Second = System.Convert.ToUInt32(truncated);
                returnValue.Fraction = System.Convert.ToUInt32(fraction);

                // The leading-field check comes before the truncation report, so if that check
                // throws, no report is posted.
                CheckLeadingSecond(returnValue, targetMetadata);

                if (false == scaledDecimal.Equals(fraction))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW,
                        sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_SECOND);
                }
                return returnValue;
            }
            catch (OverflowException)
            {
                // Only OverflowException is translated; anything else raised in the try, including
                // by the report call, propagates unchanged.
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }


        }

        /// <summary>
        /// Truncates a decimal to whole minutes. Example: 90.5 gives 90 minutes plus a truncation
        /// report, while -0.5 truncates to a zero that is not &lt; 0, so it yields a non-negative
        /// zero span plus a report.
        /// </summary>
        private static object DecimalToIntervalMinute(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToIntervalMinute(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            // Truncation happens outside the try. Here and in DecimalToIntervalHour, the report
            // follows the leading-field check, whereas the Day, Month and Year variants post it
            // before the span is built.
            decimal truncated = decimal.Truncate(value);
            try
            {
                DSITimeSpan returnValue = new DSITimeSpan(0, System.Convert.ToUInt32(Math.Abs(truncated)), 0, 0);
                if (truncated < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingMinute(returnValue, targetMetadata);

                if (false == value.Equals(truncated))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW,
                        sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_MINUTE);
                }
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Same as DecimalToIntervalMinute, with the whole-hour magnitude in the first of four
        /// constructor arguments and CheckLeadingHour as the check.
        /// </summary>
        private static object DecimalToIntervalHour(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToIntervalHour(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            decimal truncated = decimal.Truncate(value);
            try
            {
                DSITimeSpan returnValue = new DSITimeSpan(System.Convert.ToUInt32(Math.Abs(truncated)), 0, 0, 0);
                if (truncated < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingHour(returnValue, targetMetadata);

                if (false == value.Equals(truncated))
                {
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW,
                        sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_HOUR);
                }
                return returnValue;
            }
            catch(OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Whole-day variant of the decimal interval conversions. Example: 3.25 posts a truncation
        /// report and yields a 3-day span.
        /// </summary>
        private static object DecimalToIntervalDay(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToIntervalDay(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            decimal truncated = decimal.Truncate(value);
            // The report is posted before the span is built, so an input such as 5000000000.5
            // posts it first and then fails with DIAG_INTERVAL_OVERFLOW when the magnitude exceeds
            // uint.MaxValue.
            if (false == value.Equals(truncated))
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW,
                    sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_DAY);
            }
            try
            {
                DSITimeSpan returnValue = new DSITimeSpan(System.Convert.ToUInt32(Math.Abs(truncated)), 0);
                if (truncated < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingDay(returnValue, targetMetadata);
                
                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Whole-month variant, with the same report-first order. Example: -2.9 truncates to -2,
        /// giving a 2-month span marked negative plus a report.
        /// </summary>
        private static object DecimalToIntervalMonth(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToIntervalMonth(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            decimal truncated = decimal.Truncate(value);
            if (false == value.Equals(truncated))
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW,
                     sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_MONTH);
            }
            try
            {
                DSIMonthSpan returnValue = new DSIMonthSpan(0, System.Convert.ToUInt32(Math.Abs(truncated)));
                if (truncated < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingMonth(returnValue, targetMetadata);

                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Whole-year variant, with the same report-first order; the magnitude is the first
        /// DSIMonthSpan argument and CheckLeadingYear validates it.
        /// </summary>
        private static object DecimalToIntervalYear(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToIntervalYear(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            }

            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal((string)source);
            }
            else
            {
                value = (decimal)source;
            }

            decimal truncated = decimal.Truncate(value);
            if (false == value.Equals(truncated))
            {
                PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_INTERVAL_OVERFLOW, 
                    sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_YEAR);
            }
            try
            {
                DSIMonthSpan returnValue = new DSIMonthSpan(System.Convert.ToUInt32(Math.Abs(truncated)), 0);
                if (truncated < 0)
                {
                    returnValue.IsNegative = true;
                }

                CheckLeadingYear(returnValue, targetMetadata);

                return returnValue;
            }
            catch (OverflowException)
            {
                throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INTERVAL_OVERFLOW, Resources.INTERVAL_FIELD_OVERFLOW, targetMetadata.Type, targetMetadata.LengthOrIntervalPrecision.ToString());
            }
        }

        /// <summary>
        /// Maps textual infinity and NaN spellings to the float special values case-insensitively
        /// and otherwise parses normally. Example: "-inf" upper-cases to "-INF" and returns
        /// NegativeInfinity, while "1.5e3" becomes "1.5E3" and parses to 1500.
        /// </summary>
        private static object StringToSingle(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Upper-casing leaves digits, signs, separators and the exponent marker as they were,
            // so the parse branch below sees equivalent numeric text.
            String sourceString = ((string)source).ToUpper();
            if (sourceString == "INF" ||
                sourceString == "+INF" ||
                sourceString == "INFINITY" ||
                sourceString == "+INFINITY")
            {
                return Single.PositiveInfinity;
            }
            else if (sourceString == "-INF" ||
                sourceString == "-INFINITY")
            {
                return Single.NegativeInfinity;
            }
            else if (sourceString == "NAN")
            {
                return Single.NaN;
            }
            else
            {
                // With no provider, Single.Parse uses the current culture and throws
                // FormatException for non-numeric text.
                return Single.Parse(sourceString);
            }
        }

        /// <summary>
        /// A plain System.Convert conversion with no warning, so a decimal or double source can
        /// lose precision without any report.
        /// </summary>
        private static object ToSingle<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            return System.Convert.ToSingle((SourceT)source);
        }

        private static object DecimalToDouble(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return ((SqlDecimal)source).ToDouble();
            }
            else if (source is string)
            {
                return System.Convert.ToDouble((string)source);
            }
            else
            {
                return ToDouble<decimal>(source, sourceMetadata, targetMetadata, warningListener);
            }
        }

        /// <summary>
        /// Same mapping as StringToSingle, producing the double special values; other text goes to
        /// Double.Parse with the current culture.
        /// </summary>
        private static object StringToDouble(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            String sourceString = ((string)source).ToUpper();
            if (sourceString == "INF" ||
                sourceString == "+INF" ||
                sourceString == "INFINITY" ||
                sourceString == "+INFINITY")
            {
                return Double.PositiveInfinity;
            }
            else if (sourceString == "-INF" ||
                sourceString == "-INFINITY")
            {
                return Double.NegativeInfinity;
            }
            else if (sourceString == "NAN")
            {
                return Double.NaN;
            }
            else
            {
                return Double.Parse(sourceString);
            }
        }

        private static object ToDouble<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            return System.Convert.ToDouble((SourceT)source);
        }

        /// <summary>
        /// A plain conversion with no scale handling; the scale-aware paths are ToDecimalSingle,
        /// ToDecimalDouble and DecimalToDecimalHelper.
        /// </summary>
        private static object ToDecimal<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : IConvertible
        {
            return System.Convert.ToDecimal((SourceT)source);
        }

        /// <summary>
        /// Converts a float to decimal and cuts it to targetMetadata.Scale fractional digits,
        /// warning when digits are lost either by that cut or by the float-to-decimal conversion
        /// itself.
        /// </summary>
        private static object ToDecimalSingle(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float sourceValue = (float)source;
            // System.Convert.ToDecimal(float) keeps at most seven significant digits and throws
            // OverflowException for NaN, infinities and values beyond decimal's range.
            decimal returnValue = System.Convert.ToDecimal(sourceValue);
            bool truncated = false;

            // Bits 16 to 23 of the fourth GetBits element hold the decimal's scale, 0 to 28, so
            // this reads how many fractional digits the value carries and acts only when there are
            // more than the target scale allows.
            if ((long)(decimal.GetBits(returnValue)[3] >> 16 & 0x1f) > targetMetadata.Scale)
            {
                decimal multiple = (decimal)System.Math.Pow(10, targetMetadata.Scale);
                // Example with target scale 2: 1.2345 times 100 is 123.45, truncation gives 123,
                // the nonzero remainder 0.45 posts the warning, and dividing by 100 yields 1.23.
                // Truncation is toward zero, so -1.239 gives -1.23.
                decimal scaled = returnValue * multiple;
                returnValue = System.Math.Truncate(scaled);

                if (decimal.Zero != scaled - returnValue)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, sourceValue, Resources.TYPE_DECIMAL);
                    truncated = true;
                }
                returnValue = returnValue / multiple;
            }
            // When the scale cut lost nothing, this catches precision lost by the conversion
            // itself: if the decimal does not convert back to the same float, the warning is
            // posted. The flag keeps a value from being warned twice.
            if(!truncated &&
                sourceValue != (float)returnValue)
            {
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, sourceValue, Resources.TYPE_DECIMAL);
            }

            return returnValue;
        }

        /// <summary>
        /// Double counterpart of ToDecimalSingle with the same scale read, cut and two warning
        /// checks. System.Convert.ToDecimal(double) keeps at most 15 significant digits, so the
        /// final round-trip test can fire for doubles that carry more.
        /// </summary>
        private static object ToDecimalDouble(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double sourceValue = (double)source;
            decimal returnValue = System.Convert.ToDecimal(sourceValue);
            bool truncated = false;

            if ((long)(decimal.GetBits(returnValue)[3] >> 16 & 0x1f) > targetMetadata.Scale)
            {
                decimal multiple = (decimal)System.Math.Pow(10, targetMetadata.Scale);
                decimal scaled = returnValue * multiple;
                returnValue = System.Math.Truncate(scaled);

                if (decimal.Zero != scaled - returnValue)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, sourceValue, Resources.TYPE_DECIMAL);
                    truncated = true;
                }
                returnValue = returnValue / multiple;
            }
            if(!truncated &&
                sourceValue != (double)returnValue)
            {
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, sourceValue, Resources.TYPE_DECIMAL);
            }

            return returnValue;
        }

        /// <summary>
        /// Overload resolution picks the result type: a SqlDecimal goes to the SqlDecimal helper
        /// and comes back as SqlDecimal, while a string, parsed with the current culture, or a
        /// decimal goes to the decimal helper and comes back as decimal.
        /// </summary>
        private static object DecimalToDecimal(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            if (source is SqlDecimal)
            {
                return DecimalToDecimalHelper((SqlDecimal)source, sourceMetadata, targetMetadata, warningListener);
            }
            else if (source is string)
            {
                return DecimalToDecimalHelper(System.Convert.ToDecimal((string)source), sourceMetadata, targetMetadata, warningListener);
            }
            else
            {
                return DecimalToDecimalHelper((decimal)source, sourceMetadata, targetMetadata, warningListener);
            }
        }

        /// <summary>
        /// Uses the same scale read and truncate-then-divide cut as ToDecimalSingle, posting one
        /// warning when nonzero digits are dropped; the target precision is not consulted. Example
        /// with scale 0: 7.5 becomes 7 with a warning, while 7.000 becomes 7 without one because
        /// the remainder compares equal to zero.
        /// </summary>
        private static decimal DecimalToDecimalHelper(decimal source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            decimal sourceValue = source;
            decimal returnValue = sourceValue;

            if ((long)(decimal.GetBits(returnValue)[3] >> 16 & 0x1f) > targetMetadata.Scale)
            {
                decimal multiple = (decimal)System.Math.Pow(10, targetMetadata.Scale);
                decimal scaled = returnValue * multiple;
                returnValue = System.Math.Truncate(scaled);

                if (decimal.Zero != scaled - returnValue)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_DECIMAL);
                }
                returnValue = returnValue / multiple;
            }
            return returnValue;
        }

        /// <summary>
        /// Adjusts the value to the target precision and scale with SqlDecimal.ConvertToPrecScale,
        /// posts the truncation warning whenever Equals finds the adjusted value differs from the
        /// input, and returns the adjusted value either way.
        /// </summary>
        private static SqlDecimal DecimalToDecimalHelper(SqlDecimal source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            SqlDecimal sourceValue = source;
            SqlDecimal returnValue = sourceValue;

            returnValue = SqlDecimal.ConvertToPrecScale(returnValue, (int)targetMetadata.Precision, (int)targetMetadata.Scale);

            if (false == source.Equals(returnValue))
            {
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_DECIMAL);
            }
            return returnValue;
        }
        #endregion
    }
}
