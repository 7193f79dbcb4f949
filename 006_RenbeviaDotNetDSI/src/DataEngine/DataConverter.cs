/*
 * Converts values between data types by looking up a conversion function in a jagged table indexed
 * by the source and target type metadata, and keeps one shared converter instance that a subclass
 * can replace to add custom conversions. Callers use the static Convert or ConvertToDefaultType,
 * which forward to the instance stored by SetInstance, so that instance must be set first.
 * DoConvert tries the overridable custom lookup, rejects user data types that have no custom
 * delegate, falls back to the standard table, and only then maps null or DBNull to null. All
 * conversion methods share one delegate signature; most numeric narrowing ones truncate toward
 * zero and report lost fractions to a warning listener, and the string ones retry a failed integer
 * parse as an invariant-culture double. Five static formatting flags are shared by all instances
 * and are reset whenever an instance is constructed.
 */
using System;
using System.Data.SqlTypes;
using System.Globalization;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    public partial class DataConverter
    {
        /// <summary>
        /// Standard conversion table, read in GetStandardConversion with the source TDW cast to int
        /// as the first index and the target TDW as the second; a null entry means that pair has no
        /// standard conversion and leads to an exception.
        /// </summary>
        private ConvertDelegate[][] m_Conversions;

        /// <summary>
        /// Because the five flags are static, constructing any DataConverter, including a subclass,
        /// resets them for the whole process to TruncateNumStringZero true and the other four
        /// false, overwriting values set earlier through their setters.
        /// </summary>
        public DataConverter()
        {
            KeepNumStringLeadingZero = false;
            KeepTimestampStringFractionZero = false;
            KeepTimeStringFractionZero = false;
            TruncateNumStringZero = true;
            PadLeadingIntervalField = false;
            // Runs after the flags are set, so the table is built with the default flag values in
            // place.
            InitializeConversions();
        }

        /// <summary>
        /// Shared converter used by every static entry point, including GetStandardConversion; it
        /// is null until assigned, and calls made before then throw NullReferenceException.
        /// </summary>
        public static DataConverter Instance { get; set; }

        /// <summary>
        /// Process-wide setting; in the code shown here it is only assigned, by the constructor and
        /// the public setter.
        /// </summary>
        public static bool KeepNumStringLeadingZero { get; set; }

        public static bool KeepTimeStringFractionZero { get; set; }

        public static bool KeepTimestampStringFractionZero { get; set; }

        public static bool PadLeadingIntervalField { get; set; }

        public static bool TruncateNumStringZero { get; set; }

        /// <summary>
        /// Installing a subclass instance here makes its overrides of GetCustomConvertDelegate and
        /// DoConvertToDefaultType take effect for all static calls, since the static methods always
        /// go through Instance.
        /// </summary>
        public static void SetInstance(DataConverter converter)
        {
            Instance = converter;
        }

        /// <summary>
        /// Static entry point; the source and target metadata decide which conversion runs, and
        /// warnings such as fractional truncation are reported to warningListener instead of being
        /// thrown.
        /// </summary>
        public static object Convert(object sourceData, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            return Instance.DoConvert(sourceData, sourceMetadata, targetMetadata, warningListener);
        }

        //Converts sourceData to a default type. 
        public static object ConvertToDefaultType(object srcData, TypeMetadata srcMetadata)
        {
            // Dispatches virtually, so the base class hands back srcData unchanged, null included,
            // while a subclass may return another value.
            return Instance.DoConvertToDefaultType(srcData, srcMetadata);
        }

        /// <summary>
        /// Resolves the conversion before looking at the data, so an unsupported type pair throws
        /// even when sourceData is null or DBNull; only a supported pair lets a null value through
        /// as null.
        /// </summary>
        private object DoConvert(object sourceData, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            ConvertDelegate conversion = GetCustomConvertDelegate(sourceMetadata, targetMetadata);

            if (conversion == null)
            {
                // A non-zero UserDataType on either side can only be served by a custom delegate,
                // so with none found the code throws here and never consults the standard table
                // for that pair.
                if (sourceMetadata.UserDataType != 0)
                    throw ExceptionBuilder.CreateException(string.Format(Resources.INVALID_CONVERSION_FROM_CUSTOM_TYPE, sourceMetadata.UserDataType));
                if (targetMetadata.UserDataType != 0)
                    throw ExceptionBuilder.CreateException(string.Format(Resources.INVALID_CONVERSION_TO_CUSTOM_TYPE, targetMetadata.UserDataType));

                // GetStandardConversion either returns a non-null delegate or throws, so
                // conversion is never null when it is invoked below.
                conversion = GetStandardConversion(sourceMetadata, targetMetadata);
            }

            //handle null as soon as possible, so it's not handled by every conversion
            if ((null == sourceData) || (System.DBNull.Value == sourceData))
                return null;
            else
                return conversion(sourceData, sourceMetadata, targetMetadata, warningListener);
        }

        /// <summary>
        /// Static, yet it reads the table of the shared Instance, so the table used is the one
        /// built by whichever converter was passed to SetInstance.
        /// </summary>
        protected static ConvertDelegate GetStandardConversion(TypeMetadata sourceMetadata, TypeMetadata targetMetadata)
        {
            ConvertDelegate conversion = Instance.m_Conversions[(int)sourceMetadata.TDW][(int)targetMetadata.TDW];

            // For a DSII source going to an Application target whose type is Type_Timestamp, the
            // error message names SqlType.DateTime as the target instead of the timestamp type;
            // every other unsupported pair names both actual types.
            if (conversion == null)
            {
                // Standard Query Error 07006 - Restricted Data Type Attribute
                if ((sourceMetadata.Source == TypeMetadata.SourceType.DSII) && (TypeMetadata.SourceType.Application == targetMetadata.Source) && (SqlType.Type_Timestamp == targetMetadata.Type))
                    throw ExceptionBuilder.CreateException(string.Format(Resources.INVALID_CONVERSION, sourceMetadata.Type, SqlType.DateTime));
                else
                    throw ExceptionBuilder.CreateException(string.Format(Resources.INVALID_CONVERSION, sourceMetadata.Type, targetMetadata.Type));
            }
            else
                return conversion;
        }

        /// <summary>
        /// Guid.ToString() with no format argument yields the hyphenated 36-character form, for
        /// example 8 hex digits, a hyphen, then groups of 4, 4, 4 and 12.
        /// </summary>
        private static object GuidToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            return ((System.Guid)source).ToString();
        }

        /// <summary>
        /// Override point consulted first by DoConvert; returning a delegate here bypasses both the
        /// user-type checks and the standard table for that pair.
        /// </summary>
        protected virtual ConvertDelegate GetCustomConvertDelegate(TypeMetadata sourceMetadata, TypeMetadata targetMetadata)
        {
            // The base class has no custom conversions.
            return null;
        }

        /// <summary>
        /// Reached only through the static ConvertToDefaultType; no type metadata beyond
        /// srcMetadata is involved.
        /// </summary>
        protected virtual object DoConvertToDefaultType(object srcData, TypeMetadata srcMetadata)
        {
            // The base class has no custom conversions.
            return srcData;
        }

        /// <summary>
        /// Only the direction from Application source to DSII target turns the problem into an
        /// exception built from errorCode; every other direction posts warningCode to the listener
        /// and lets the caller go on returning its value.
        /// </summary>
        private static void PostWarningOrError(WarningCode warningCode, ErrorCode errorCode, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener, string message, params object[] args)
        {
            if (TypeMetadata.SourceType.Application == sourceMetadata.Source && TypeMetadata.SourceType.DSII == targetMetadata.Source)
            {
                throw ExceptionBuilder.CreateException(errorCode, message, args);
            }
            
            ExceptionBuilder.PostWarning(warningListener, warningCode, message, args);
        }

        #region Conversions

        // To BIT

        private static object BitToString(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Maps true to "1" and false to "0", so the result is always a single digit character.
            return ((bool)source) ? "1" : "0";
        }

        /// <summary>
        /// Accepts a SqlDecimal, a string or a boxed decimal, and maps the range 0 up to but
        /// excluding 2 onto a bit. Examples: 1 gives true, 0 gives false, 0.5 gives false with a
        /// FRACTIONAL_TRUNC warning, 1.5 gives true with a warning, and 2 or -0.1 throws.
        /// </summary>
        private static object DecimalToBit(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The catch-all below replaces any exception from this block, including the range
            // error, a failed cast, a string parse failure or one raised while posting a warning,
            // with the same CONVERSION_ERROR naming decimal and bit.
            try
            {
                decimal value;
                if (source is SqlDecimal)
                {
                    value = ((SqlDecimal)source).Value;
                }
                else if (source is string)
                {
                    // Convert.ToDecimal on a string parses with the current culture, so the
                    // accepted decimal separator depends on the thread's culture settings.
                    value = System.Convert.ToDecimal(source);
                }
                else
                {
                    value = (decimal)source;
                }

                // Bounds are 0 inclusive and 2 exclusive; values in between that are neither 0 nor
                // 1 fall to the truncation branches below.
                if (decimal.Zero > value || new decimal(2) <= value)
                    throw ExceptionBuilder.CreateException(Resources.CONVERSION_ERROR, Resources.TYPE_DECIMAL, Resources.TYPE_BIT, source.ToString());

                if (decimal.One == value)
                    return true;

                if (decimal.Zero == value)
                    return false;

                // Here the value lies strictly between 0 and 1, so it truncates to false; the else
                // branch covers values strictly between 1 and 2, which truncate to true.
                if (decimal.One > value)
                {
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_BIT);
                    return false;
                }
                else
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_BIT);

                return true;
            }
            catch
            {
                throw ExceptionBuilder.CreateException(Resources.CONVERSION_ERROR, Resources.TYPE_DECIMAL, Resources.TYPE_BIT, source.ToString());
            }
        }
        
        /// <summary>
        /// Converts through System.Convert.ToByte on the IConvertible value and accepts only
        /// results 1 and 0; for a floating-point SourceT that conversion rounds, so 0.6 becomes 1
        /// and yields true, while 2, -1 or an unparsable string all end in the exception below.
        /// </summary>
        private static object ToBit<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            try
            {
                const byte One = 1;
                if (One.Equals(System.Convert.ToByte((SourceT)source)))
                    return true;

                const byte Zero = 0;
                if (Zero.Equals(System.Convert.ToByte((SourceT)source)))
                    return false;
            }
            catch
            {
                // Fall through to the exception below.
            }

            // Reached when the byte value is neither 0 nor 1 or when the byte conversion threw;
            // the message names the source type by its full CLR name, such as System.Int32.
            throw ExceptionBuilder.CreateException(Resources.CONVERSION_ERROR, typeof(SourceT).ToString(), Resources.TYPE_BIT, source.ToString());
        }
        
        // To INT8
        
        private static object DecimalToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Unwraps a SqlDecimal, parses a string with the current culture or unboxes a decimal;
            // a string that does not parse throws FormatException from here, outside the try
            // below, so it is not translated.
            decimal value;
            if (source is SqlDecimal)
            {
                value = ((SqlDecimal)source).Value;
            }
            else if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            // Truncating first is needed because Convert.ToSByte on a decimal rounds to nearest;
            // with the truncation 12.7 becomes 12 with a warning and -3.9 becomes -3, instead of
            // 13 and -4.
            decimal truncatedValue = Math.Truncate(value);
            try
            {
                // A truncated value outside -128 to 127, such as 200, throws OverflowException
                // here, which is replaced by one carrying the OVERFLOW_INT8 message.
                SByte returnValue = System.Convert.ToSByte(truncatedValue);
                // The warning is posted only after the conversion succeeded, so an overflowing
                // value never produces a truncation warning.
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT8);
            }
        }

        private static object DecimalToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Same steps as DecimalToSInt8 with a 0 to 255 range; because truncation runs toward
            // zero, -0.5 becomes 0 and returns 0 with a warning, while -1.2 becomes -1 and
            // overflows.
            decimal value;
            if (source is SqlDecimal)
            {
                value = ((SqlDecimal)source).Value;
            }
            else if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            decimal truncatedValue = Math.Truncate(value);
            try
            {
                // Out-of-range truncated values throw OverflowException, rethrown with the
                // OVERFLOW_UINT8 message.
                Byte returnValue = System.Convert.ToByte(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT8);
            }
        }

        private static object DoubleToBit(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // The unboxing cast requires a boxed double exactly; any other boxed type throws
            // InvalidCastException, which this method does not catch.
            double value = (double)source;
            // Accepted range is 0 inclusive to 2 exclusive, the same as in DecimalToBit; for
            // example 0.25 gives false with a warning and 1.75 gives true with a warning.
            if (2 <= value || 0 > value)
                throw ExceptionBuilder.CreateException(Resources.CONVERSION_ERROR, Resources.TYPE_DOUBLE, Resources.TYPE_BIT, source.ToString());

            if (1 == value)
                return true;
            
            if (0 == value)
                return false;

            if (1 > value)
            {
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_BIT);
                return false;
            }
            else
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_BIT);

            return true;
        }

        /// <summary>
        /// Convert.ToSByte on a double rounds to nearest, so truncating first makes 5.9 give 5 with
        /// a warning and -5.9 give -5; results outside -128 to 127 throw OverflowException with the
        /// OVERFLOW_INT8 message.
        /// </summary>
        private static object DoubleToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double value = (double)source;
            double truncatedValue = Math.Truncate(value);
            try
            {
                SByte returnValue = System.Convert.ToSByte(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT8);
            }
        }

        /// <summary>
        /// Truncates then converts to 0 to 255; -0.7 truncates to 0 and returns 0 with a warning,
        /// while 256.3 truncates to 256 and throws OverflowException with the OVERFLOW_UINT8
        /// message.
        /// </summary>
        private static object DoubleToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double value = (double)source;
            double truncatedValue = Math.Truncate(value);
            try
            {
                Byte returnValue = System.Convert.ToByte(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT8);
            }
        }

        /// <summary>
        /// Float counterpart of DoubleToBit with identical bounds and outcomes; the unboxing cast
        /// requires a boxed float.
        /// </summary>
        private static object SingleToBit(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            if (2 <= value || 0 > value)
                throw ExceptionBuilder.CreateException(Resources.CONVERSION_ERROR, Resources.TYPE_SINGLE, Resources.TYPE_BIT, source.ToString());

            if (1 == value)
                return true;
            
            if (0 == value)
                return false;

            if (1 > value)
            {
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_BIT);
                return false;
            }
            else
                ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_BIT);

            return true;
        }

        private static object SingleToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            // Math.Truncate has no float overload, so the value is widened to double, truncated
            // and narrowed back; every float's truncated value is itself representable as a float,
            // so the comparison below sees only the removed fraction.
            float truncatedValue = (float)Math.Truncate(value);
            try
            {
                SByte returnValue = System.Convert.ToSByte(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT8);
            }
        }

        /// <summary>
        /// Same truncate-then-convert steps as SingleToSInt8 with the 0 to 255 range and the
        /// OVERFLOW_UINT8 message.
        /// </summary>
        private static object SingleToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            float truncatedValue = (float)Math.Truncate(value);
            try
            {
                Byte returnValue = System.Convert.ToByte(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT8);
            }
        }

        /// <summary>
        /// First tries an integer parse with NumberStyles.Float in the current culture, which
        /// accepts a sign, whitespace, a decimal point and an exponent but rejects non-zero
        /// fraction digits; only when that throws does the invariant-culture double path below run.
        /// </summary>
        private static object StringToSInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string value = (string)source;
            try
            {
                return SByte.Parse(value, NumberStyles.Float);
            }
            catch (Exception)
            {
                double doubleValue;
                // A bare throw rethrows the exception from the first parse, such as
                // FormatException or OverflowException, with its original stack trace.
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out doubleValue))
                    throw;

                // The cast truncates toward zero; the range test rejects values at or beyond 127
                // and -128, so "126.9" gives 126 while "127.5" and "-128.5" rethrow.
                sbyte returnValue = (sbyte)doubleValue;
                if ((double)sbyte.MaxValue <= doubleValue
                    || (double)sbyte.MinValue >= doubleValue
                    || double.IsNaN(doubleValue)
                    || double.IsPositiveInfinity(doubleValue)
                    || double.IsNegativeInfinity(doubleValue))
                    throw;

                // For example "12.7" fails the first parse, parses as 12.7, casts to 12 and
                // reports truncation, which is an error from Application to DSII and a warning in
                // other directions.
                if (doubleValue != (double)returnValue)
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR, sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_INT8);

                return returnValue;
            }
        }

        /// <summary>
        /// Unlike the signed version, the range check below runs only when the cast changed the
        /// value, because exact in-range integers already passed the first parse or cast back
        /// unchanged.
        /// </summary>
        private static object StringToUInt8(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string value = (string)source;
            try
            {
                return Byte.Parse(value, NumberStyles.Float);
            }
            catch (Exception)
            {
                double doubleValue;
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out doubleValue))
                    throw;

                // The cast truncates toward zero, so "-0.5" casts to 0; that differs from -0.5 and
                // fails the lower-bound test, so it is rethrown instead of returning 0.
                Byte returnValue = (Byte)doubleValue;
                if (doubleValue != (double)returnValue)
                {
                    // The upper test uses <= 255, so "254.5" gives 254 with a truncation report
                    // while "255.5" is rethrown.
                    if ((double)byte.MaxValue <= doubleValue
                        || (double)byte.MinValue > doubleValue
                        || double.IsNaN(doubleValue)
                        || double.IsPositiveInfinity(doubleValue)
                        || double.IsNegativeInfinity(doubleValue))
                        throw;
                    
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR, sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_UINT8);
                }

                return returnValue;
            }
        }

        /// <summary>
        /// Uses Convert.ToSByte on the IConvertible value, which rounds floating values to nearest
        /// and throws OverflowException with the framework message; no truncation warning is posted
        /// here.
        /// </summary>
        private static object ToSInt8<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            return System.Convert.ToSByte((SourceT)source);
        }
        
        /// <summary>
        /// Like ToSInt8 but to 0 to 255; a negative or too large value throws OverflowException
        /// from Convert.ToByte unchanged.
        /// </summary>
        private static object ToUInt8<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            return System.Convert.ToByte((SourceT)source);
        }
        
        // To INT16
        
        private static object DecimalToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Same steps as DecimalToSInt8 with the -32768 to 32767 range; for example 1000.5
            // gives 1000 with a warning and 40000 throws OverflowException with the OVERFLOW_INT16
            // message.
            decimal value;
            if (source is SqlDecimal)
            {
                value = ((SqlDecimal)source).Value;
            }
            else if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            decimal truncatedValue = Math.Truncate(value);
            try
            {
                Int16 returnValue = System.Convert.ToInt16(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT16);
            }
        }

        private static object DecimalToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // Same steps as DecimalToUInt8 with the 0 to 65535 range; -0.9 truncates to 0 and
            // returns 0 with a warning.
            decimal value;
            if (source is SqlDecimal)
            {
                value = ((SqlDecimal)source).Value;
            }
            else if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            decimal truncatedValue = Math.Truncate(value);
            try
            {
                UInt16 returnValue = System.Convert.ToUInt16(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT16);
            }
        }

        /// <summary>
        /// Truncates before converting because Convert.ToInt16 rounds; out-of-range results get the
        /// OVERFLOW_INT16 message.
        /// </summary>
        private static object DoubleToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double value = (double)source;
            double truncatedValue = Math.Truncate(value);
            try
            {
                Int16 returnValue = System.Convert.ToInt16(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT16);
            }
        }

        /// <summary>
        /// Truncates before converting because Convert.ToUInt16 rounds; out-of-range results,
        /// including truncated negatives below zero, get the OVERFLOW_UINT16 message.
        /// </summary>
        private static object DoubleToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double value = (double)source;
            double truncatedValue = Math.Truncate(value);
            try
            {
                UInt16 returnValue = System.Convert.ToUInt16(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT16);
            }
        }

        /// <summary>
        /// Float path widened through Math.Truncate and narrowed back, then converted to Int16 with
        /// the same warning and overflow rules as the double version.
        /// </summary>
        private static object SingleToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            float truncatedValue = (float)Math.Truncate(value);
            try
            {
                Int16 returnValue = System.Convert.ToInt16(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_INT16);
            }
        }

        /// <summary>
        /// Float path to UInt16 with the same truncation, warning and overflow rules as
        /// DoubleToUInt16.
        /// </summary>
        private static object SingleToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            float truncatedValue = (float)Math.Truncate(value);
            try
            {
                UInt16 returnValue = System.Convert.ToUInt16(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            }
            catch (OverflowException)
            {
                throw new OverflowException(Resources.OVERFLOW_UINT16);
            }
        }

        /// <summary>
        /// Same parse-then-fallback steps as StringToSInt8; the exclusive bounds mean "32766.9"
        /// gives 32766 with a truncation report while "32767.5" rethrows the first parse exception.
        /// </summary>
        private static object StringToSInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string value = (string)source;
            try
            {
                return Int16.Parse(value, NumberStyles.Float);
            }
            catch (Exception)
            {
                double doubleValue;
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out doubleValue))
                    throw;

                short returnValue = (short)doubleValue;
                if ((double)short.MaxValue <= doubleValue
                    || (double)short.MinValue >= doubleValue
                    || double.IsNaN(doubleValue)
                    || double.IsPositiveInfinity(doubleValue)
                    || double.IsNegativeInfinity(doubleValue))
                    throw;

                if (doubleValue != (double)returnValue)
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR, sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_INT16);

                return returnValue;
            }
        }

        /// <summary>
        /// Same steps as StringToUInt8 with the 0 to 65535 range; "65534.5" gives 65534 with a
        /// report and "-0.5" or "65535.5" rethrows.
        /// </summary>
        private static object StringToUInt16(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string value = (string)source;
            try
            {
                return UInt16.Parse(value, NumberStyles.Float);
            }
            catch (Exception)
            {
                double doubleValue;
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out doubleValue))
                    throw;

                UInt16 returnValue = (UInt16)doubleValue;
                if (doubleValue != (double)returnValue)
                {
                    if ((double)ushort.MaxValue <= doubleValue
                        || (double)ushort.MinValue > doubleValue
                        || double.IsNaN(doubleValue)
                        || double.IsPositiveInfinity(doubleValue)
                        || double.IsNegativeInfinity(doubleValue))
                        throw;

                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR, sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_UINT16);
                }

                return returnValue;
            }
        }

        /// <summary>
        /// Convert.ToInt16 rounds floating values and throws OverflowException with the framework
        /// message when out of range; no warning is posted.
        /// </summary>
        private static object ToSInt16<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            return System.Convert.ToInt16((SourceT)source);            
        }

        /// <summary>
        /// Convert.ToUInt16 rounds floating values and throws OverflowException with the framework
        /// message when out of range; no warning is posted.
        /// </summary>
        private static object ToUInt16<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            return System.Convert.ToUInt16((SourceT)source);            
        }
        
        // To INT32
        
        private static object DecimalToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {

            // A SqlDecimal is unwrapped and handled by a recursive call, so any warning names the
            // plain decimal as its source; this version has no try block, so an overflow from
            // Convert.ToInt32 keeps the framework message.
            if (source is SqlDecimal)
                return DecimalToSInt32(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            // Truncation is needed because Convert.ToInt32 on a decimal rounds to nearest; for
            // example 7.5 gives 7 with a warning rather than 8.
            decimal truncatedValue = Math.Truncate(value);
                Int32 returnValue = System.Convert.ToInt32(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
           
        }

        private static object DecimalToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {

            // Same recursion for SqlDecimal as DecimalToSInt32; negative values below -1 truncate
            // to negatives and Convert.ToUInt32 throws OverflowException, while -0.4 becomes 0
            // with a warning.
            if (source is SqlDecimal)
                return DecimalToUInt32(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            decimal truncatedValue = Math.Truncate(value);
                UInt32 returnValue = System.Convert.ToUInt32(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
        }

        /// <summary>
        /// Truncates, then Convert.ToInt32 throws OverflowException with its own message when the
        /// result is outside the Int32 range; the warning follows only a successful conversion.
        /// </summary>
        private static object DoubleToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double value = (double)source;
            double truncatedValue = Math.Truncate(value);
                Int32 returnValue = System.Convert.ToInt32(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
        }

        /// <summary>
        /// Truncates, then Convert.ToUInt32 throws OverflowException with its own message for
        /// results below 0 or above 4294967295.
        /// </summary>
        private static object DoubleToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            double value = (double)source;
            double truncatedValue = Math.Truncate(value);
                UInt32 returnValue = System.Convert.ToUInt32(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
        }

        /// <summary>
        /// Float input widened through Math.Truncate and narrowed back, then converted with the
        /// same rules as DoubleToSInt32.
        /// </summary>
        private static object SingleToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            float truncatedValue = (float)Math.Truncate(value);
                Int32 returnValue = System.Convert.ToInt32(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
        }

        /// <summary>
        /// Float input widened through Math.Truncate and narrowed back, then converted with the
        /// same rules as DoubleToUInt32.
        /// </summary>
        private static object SingleToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            float value = (float)source;
            float truncatedValue = (float)Math.Truncate(value);
                UInt32 returnValue = System.Convert.ToUInt32(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
        }

        /// <summary>
        /// Same parse-then-fallback steps as StringToSInt8 with Int32 bounds; both bounds convert
        /// exactly to double, so "2147483646.5" gives 2147483646 with a report while "2147483647.5"
        /// rethrows.
        /// </summary>
        private static object StringToSInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string value = (string)source;
            try
            {
                return Int32.Parse(value, NumberStyles.Float);
            }
            catch (Exception)
            {
                double doubleValue;
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out doubleValue))
                    throw;

                int returnValue = (int)doubleValue;
                if ((double)int.MaxValue <= doubleValue
                    || (double)int.MinValue >= doubleValue
                    || double.IsNaN(doubleValue)
                    || double.IsPositiveInfinity(doubleValue)
                    || double.IsNegativeInfinity(doubleValue))
                    throw;

                if (doubleValue != (double)returnValue)
                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR, sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_INT32);

                return returnValue;
            }
        }

        /// <summary>
        /// Tries UInt32.Parse first in the current culture; only a failure reaches the invariant
        /// double fallback, where for example "3.7" gives 3 with a truncation report.
        /// </summary>
        private static object StringToUInt32(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            string value = (string)source;
            try
            {
                return UInt32.Parse(value, NumberStyles.Float);
            }
            catch (Exception)
            {
                double doubleValue;
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out doubleValue))
                    throw;

                // When the cast changed the value, a zero result from a value above 1 is rethrown.
                // So are values above the type maximum, negatives, NaN and infinities. Any other
                // mismatch is reported as truncation.
                uint returnValue = (uint)doubleValue;
                if (doubleValue != (double)returnValue)
                {
                    if ((0 == returnValue && 1 < doubleValue)
                        || ((double)uint.MaxValue < doubleValue)
                        || (0 > doubleValue)
                        || double.IsNaN(doubleValue)
                        || double.IsPositiveInfinity(doubleValue)
                        || double.IsNegativeInfinity(doubleValue))
                        throw;

                    PostWarningOrError(WarningCode.FRACTIONAL_TRUNC, ErrorCode.DIAG_STR_RIGHT_TRUNC_ERR, sourceMetadata, targetMetadata, warningListener, Resources.FRACTIONAL_TRUNC, source, Resources.TYPE_UINT32);
                }

                return returnValue;
            }
        }

        /// <summary>
        /// Convert.ToInt32 rounds floating values to nearest and throws OverflowException with the
        /// framework message when out of range; no warning is posted.
        /// </summary>
        private static object ToSInt32<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            return System.Convert.ToInt32((SourceT)source);
        }

        /// <summary>
        /// Convert.ToUInt32 rounds floating values and throws OverflowException with the framework
        /// message for negatives or values above the UInt32 range.
        /// </summary>
        private static object ToUInt32<SourceT>(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener) where SourceT : System.IConvertible
        {
            return System.Convert.ToUInt32((SourceT)source);
        }
        
        // To INT64
        
        private static object DecimalToSInt64(object source, TypeMetadata sourceMetadata, TypeMetadata targetMetadata, IWarningListener warningListener)
        {
            // A SqlDecimal is unwrapped and passed back in recursively; the remaining steps match
            // DecimalToSInt32, with no overflow translation.
            if (source is SqlDecimal)
                return DecimalToSInt64(((SqlDecimal)source).Value, sourceMetadata, targetMetadata, warningListener);
            decimal value;
            if (source is string)
            {
                value = System.Convert.ToDecimal(source);
            }
            else
            {
                value = (decimal)source;
            }
            // Convert.ToInt64 on a decimal rounds to nearest, so truncating first makes 9.99 give
            // 9 with a warning instead of 10.
            decimal truncatedValue = Math.Truncate(value);
                
                Int64 returnValue = System.Convert.ToInt64(truncatedValue);
                if (value != truncatedValue)
                    ExceptionBuilder.PostWarning(warningListener, WarningCode.FRACTIONAL_TRUNC, Resources.FRACTIONAL_TRUNC, source, returnValue.GetType().ToString());
                return returnValue;
            
        }

        #endregion
    }
}
