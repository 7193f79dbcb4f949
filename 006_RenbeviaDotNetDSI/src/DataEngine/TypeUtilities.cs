using System;

using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Provides methods to determine and query the types described in a <see cref="TypeMetadata"/> object.  Also
    /// provides a way to map from SQL types to common language types and vice versa.
    /// </summary>
    /// <remarks>To support customized types of the .NET data engine, you should override the API of this class and use
    /// the customized type utility instance as the <see cref="Instance"/>. By supporting countomized types of .NET
    /// data engine, you guarantee to work with series of .NET DSI drivers.</remarks>
    public class TypeUtilities
    {
        /// <summary>
        /// Gets or sets the singleton <see cref="TypeUtilities" /> object that is shared by all drivers
        /// built on the DSI Core.
        /// </summary>
        public static TypeUtilities Instance
        {
            // Nothing shown assigns this property, so it stays null until a driver sets it;
            // callers of the instance methods must install an instance first.
            get; set;
        }

        #region Static Methods

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is an approximate numeric type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is an approximate numeric type, otherwise false.</returns>
        public static bool IsApproximateNumericType(SqlType sqlType)
        {
            // Float and Double are both counted as approximate; Decimal and Numeric are exact and
            // are not included here.
            return SqlType.Real == sqlType || SqlType.Float == sqlType || SqlType.Double == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is a binary type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is a binary type, otherwise false.</returns>
        public static bool IsBinaryType(SqlType sqlType)
        {
            return SqlType.Binary == sqlType || SqlType.VarBinary == sqlType || SqlType.LongVarBinary == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is a binary or character type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is a binary or character type, otherwise false.</returns>
        public static bool IsCharacterOrBinaryType(SqlType sqlType)
        {
            // Wide character types are checked separately because IsCharacterType covers only the
            // narrow Char, VarChar and LongVarChar types.
            return IsBinaryType(sqlType) || IsCharacterType(sqlType) || IsWideCharacterType(sqlType);
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is a character type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is a character type, otherwise false.</returns>
        public static bool IsCharacterType(SqlType sqlType)
        {
            return SqlType.Char == sqlType || SqlType.VarChar == sqlType || SqlType.LongVarChar == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is a date time type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is a date time type, otherwise false.</returns>
        public static bool IsDateTimeType(SqlType sqlType)
        {
            return SqlType.Type_Date == sqlType || SqlType.Type_Time == sqlType || SqlType.Type_Timestamp == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is an exact numeric type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is an exact numeric type, otherwise false.</returns>
        public static bool IsExactNumericType(SqlType sqlType)
        {
            return SqlType.Numeric == sqlType || SqlType.Decimal == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is an integer type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is an integer type, otherwise false.</returns>
        public static bool IsIntegerType(SqlType sqlType)
        {
            return SqlType.TinyInt == sqlType || SqlType.SmallInt == sqlType || SqlType.Integer == sqlType || SqlType.BigInt == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is an interval type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is an interval type, otherwise false.</returns>
        public static bool IsIntervalType(SqlType sqlType)
        {
            switch (sqlType)
            {
                case SqlType.Interval_Year:
                case SqlType.Interval_Month:
                case SqlType.Interval_Day:
                case SqlType.Interval_Hour:
                case SqlType.Interval_Minute:
                case SqlType.Interval_Second:
                case SqlType.Interval_Year_To_Month:
                case SqlType.Interval_Day_To_Hour:
                case SqlType.Interval_Day_To_Minute:
                case SqlType.Interval_Day_To_Second:
                case SqlType.Interval_Hour_To_Minute:
                case SqlType.Interval_Hour_To_Second:
                case SqlType.Interval_Minute_To_Second:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is a large object (LOB) type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is a LOB type, otherwise false.</returns>
        public static bool IsLOBType(SqlType sqlType)
        {
            // Only the three "long" variants count as LOB types; Binary, VarBinary, Char and the
            // other fixed or variable forms do not.
            return SqlType.LongVarChar == sqlType || SqlType.WLongVarChar == sqlType || SqlType.LongVarBinary == sqlType;
        }

        /// <summary>
        /// Determines if the specified <see cref="SqlType"/> is a wide character type.
        /// </summary>
        /// <param name="sqlType">The SQL type to verify.</param>
        /// <returns>True if the type is a wide character type, otherwise false.</returns>
        public static bool IsWideCharacterType(SqlType sqlType)
        {
            return SqlType.WChar == sqlType || SqlType.WVarChar == sqlType || SqlType.WLongVarChar == sqlType;
        }

        /// <summary>
        /// Returns the verbose SQL type that corresponds to the specified concise SQL type.
        /// </summary>
        /// <param name="conciseType">The concise SQL type.</param>
        /// <returns>The corresponding verbose SQL type</returns>
        public static SqlType GetVerboseTypeFromConciseType(SqlType conciseType)
        {
            // Date and time types collapse to DateTime and every interval type collapses to
            // Interval; every other type is returned unchanged as its own verbose type.
            switch (conciseType)
            {
                case SqlType.Type_Date:
                case SqlType.Type_Time:
                case SqlType.Type_Timestamp:
                    return SqlType.DateTime;

                case SqlType.Interval_Year:
                case SqlType.Interval_Month:
                case SqlType.Interval_Day:
                case SqlType.Interval_Hour:
                case SqlType.Interval_Minute:
                case SqlType.Interval_Second:
                case SqlType.Interval_Year_To_Month:
                case SqlType.Interval_Day_To_Hour:
                case SqlType.Interval_Day_To_Minute:
                case SqlType.Interval_Day_To_Second:
                case SqlType.Interval_Hour_To_Minute:
                case SqlType.Interval_Hour_To_Second:
                case SqlType.Interval_Minute_To_Second:
                    return SqlType.Interval;

                default:
                    return conciseType;
            }
        }

        /// <summary>
        /// Determines the corresponding interval code for the specified SQL type.  If not an interval type,
        /// returns zero.
        /// </summary>
        /// <param name="conciseType">The concise SQL type.</param>
        /// <returns>The corresponding interval code.</returns>
        public static short GetIntervalCodeFromConciseType(SqlType conciseType)
        {
            // The codes restart at 1 for the date and time types, so a code is only meaningful
            // together with its verbose type. For example, 1 means year for an Interval but date
            // for a DateTime.
            switch (conciseType)
            {
                case SqlType.Interval_Year: return 1;
                case SqlType.Interval_Month: return 2;
                case SqlType.Interval_Day: return 3;
                case SqlType.Interval_Hour: return 4;
                case SqlType.Interval_Minute: return 5;
                case SqlType.Interval_Second: return 6;
                case SqlType.Interval_Year_To_Month: return 7;
                case SqlType.Interval_Day_To_Hour: return 8;
                case SqlType.Interval_Day_To_Minute: return 9;
                case SqlType.Interval_Day_To_Second: return 10;
                case SqlType.Interval_Hour_To_Minute: return 11;
                case SqlType.Interval_Hour_To_Second: return 12;
                case SqlType.Interval_Minute_To_Second: return 13;
                case SqlType.Type_Date: return 1;
                case SqlType.Type_Time: return 2;
                case SqlType.Type_Timestamp: return 3;
                default: return 0;
            }
        }
        
        /// <summary>
        /// Returns the type name for the specified <see cref="SqlType"/>.
        /// </summary>
        /// <param name="type">The SQL type for which to retrieve the type name.</param>
        /// <returns>The type name for the specified <see cref="SqlType"/>.</returns>
        public static string GetTypeName(SqlType type)
        {
            // DateTime and Interval are not listed, so the verbose types returned by
            // GetVerboseTypeFromConciseType throw here; pass concise types only.
            switch (type)
            {
                case SqlType.BigInt: return TypeMetadata.TN_BIGINT;
                case SqlType.Binary: return TypeMetadata.TN_BINARY;
                case SqlType.Bit: return TypeMetadata.TN_BIT;
                case SqlType.Char: return TypeMetadata.TN_CHAR;
                case SqlType.Decimal: return TypeMetadata.TN_DECIMAL;
                case SqlType.Double: return TypeMetadata.TN_DOUBLE;
                case SqlType.Float: return TypeMetadata.TN_FLOAT;
                case SqlType.Guid: return TypeMetadata.TN_GUID;
                case SqlType.Integer: return TypeMetadata.TN_INTEGER;
                case SqlType.Interval_Year: return TypeMetadata.TN_INTERVAL_YEAR;
                case SqlType.Interval_Month: return TypeMetadata.TN_INTERVAL_MONTH;
                case SqlType.Interval_Day: return TypeMetadata.TN_INTERVAL_DAY;
                case SqlType.Interval_Hour: return TypeMetadata.TN_INTERVAL_HOUR;
                case SqlType.Interval_Minute: return TypeMetadata.TN_INTERVAL_MINUTE;
                case SqlType.Interval_Second: return TypeMetadata.TN_INTERVAL_SECOND;
                case SqlType.Interval_Year_To_Month: return TypeMetadata.TN_INTERVAL_YEAR_TO_MONTH;
                case SqlType.Interval_Day_To_Hour: return TypeMetadata.TN_INTERVAL_DAY_TO_HOUR;
                case SqlType.Interval_Day_To_Minute: return TypeMetadata.TN_INTERVAL_DAY_TO_MINUTE;
                case SqlType.Interval_Day_To_Second: return TypeMetadata.TN_INTERVAL_DAY_TO_SECOND;
                case SqlType.Interval_Hour_To_Minute: return TypeMetadata.TN_INTERVAL_HOUR_TO_MINUTE;
                case SqlType.Interval_Hour_To_Second: return TypeMetadata.TN_INTERVAL_HOUR_TO_SECOND;
                case SqlType.Interval_Minute_To_Second: return TypeMetadata.TN_INTERVAL_MINUTE_TO_SECOND;
                case SqlType.LongVarBinary: return TypeMetadata.TN_LONGVARBINARY;
                case SqlType.LongVarChar: return TypeMetadata.TN_LONGVARCHAR;
                case SqlType.Numeric: return TypeMetadata.TN_NUMERIC;
                case SqlType.Real: return TypeMetadata.TN_REAL;
                case SqlType.SmallInt: return TypeMetadata.TN_SMALLINT;
                case SqlType.TinyInt: return TypeMetadata.TN_TINYINT;
                case SqlType.Type_Date: return TypeMetadata.TN_TYPE_DATE;
                case SqlType.Type_Time: return TypeMetadata.TN_TYPE_TIME;
                case SqlType.Type_Timestamp: return TypeMetadata.TN_TYPE_TIMESTAMP;
                case SqlType.DateTimeOffset: return TypeMetadata.TN_DATETIMEOFFSET;
                case SqlType.VarBinary: return TypeMetadata.TN_VARBINARY;
                case SqlType.VarChar: return TypeMetadata.TN_VARCHAR;
                case SqlType.WChar: return TypeMetadata.TN_WCHAR;
                case SqlType.WLongVarChar: return TypeMetadata.TN_WLONGVARCHAR;
                case SqlType.WVarChar: return TypeMetadata.TN_WVARCHAR;
                
                default:
                    throw ExceptionBuilder.CreateException(Resources.INVALID_SQL_TYPE, type.ToString());
            }
        }
        
        #endregion
        #region Methods

        /// <summary>
        /// Returns the appropriate SQL type for the specificed common language type.
        /// </summary>
        /// <param name="type">
        /// The common language type from which to determine the matching SQL data type.
        /// </param>
        /// <returns>The SQL data type of the specified common language type.</returns>
        public int GetSqlType(Type type)
        {
            // The signedness result is discarded, so unsigned CLR types map to the same SQL type
            // as their signed counterparts.
            bool isSignedInvalid;
            return GetSqlType(type, out isSignedInvalid);
        }
        
        
        /// <summary>
        /// Returns the appropriate SQL type for the specificed common language type.
        /// </summary>
        /// <param name="type">
        /// The common language type from which to determine the matching SQL data type.
        /// </param>
        /// <param name="isSigned">
        /// Set to whether the type is signed.
        /// </param>
        /// <returns>The SQL data type of the specified common language type.</returns>
        public int GetSqlType(Type type, out bool isSigned)
        {
            // Signed is the default; only the unsigned integer cases below clear it, while SByte
            // keeps it true.
            isSigned = true;
            // The match is on the full type name string, so derived or nullable types such as
            // Int32? fall through to the default branch.
            switch (type.ToString())
            {
                case "System.Char":
                    return (int) SqlType.WChar;

                case "System.String":
                    return (int) SqlType.WVarChar;

                case "System.UInt16":
                    isSigned = false;
                    return (int)SqlType.SmallInt;
                
                case "System.Int16":
                    return (int) SqlType.SmallInt;

                case "System.UInt32":
                    isSigned = false;
                    return (int)SqlType.Integer;

                case "System.Int32":
                    return (int) SqlType.Integer;
                    
                case "System.UInt64":
                    isSigned = false;
                    return (int) SqlType.BigInt;                   

                case "System.Int64":
                    return (int) SqlType.BigInt;

                case "System.Byte[]":
                    return (int) SqlType.VarBinary;

                case "System.Boolean":
                    return (int) SqlType.Bit;

                case "System.Decimal":
                    return (int) SqlType.Decimal;
 
                case "System.Double":
                    return (int) SqlType.Double;

                case "System.Single":
                    return (int) SqlType.Real;
                
                case "System.DateTime":
                    // DateTime always maps to timestamp, so Type_Date and Type_Time are never
                    // produced from a CLR type.
                    return (int) SqlType.Type_Timestamp;
                    
                case "System.SByte":
                    return (int) SqlType.TinyInt;
                
                case "System.Byte":
                    isSigned = false;
                    return (int)SqlType.TinyInt;
                
                case "System.Guid":
                    return (int) SqlType.Guid;
                
                case "System.DateTimeOffset":
                    return (int) SqlType.DateTimeOffset;

                case "System.TimeSpan":
                    // Plain TimeSpan and DSITimeSpan both map to day-to-second, so both share one
                    // SQL type.
                    return (int) SqlType.Interval_Day_To_Second;

                default:
                    if (type == typeof(DSIMonthSpan))
                    {
                        return (int) SqlType.Interval_Year_To_Month;
                    }
                    else if (type == typeof(DSITimeSpan))
                    {
                        return (int) SqlType.Interval_Day_To_Second;
                    }
                    else
                    {
                        // A custom override signals "unsupported" by returning 0; any nonzero
                        // value is passed through unchecked, together with the isSigned value the
                        // override sets.
                        int result = GetCustomSqlType(type, out isSigned);

                        if (result == 0)
                            throw ExceptionBuilder.CreateException(string.Format(Resources.UNSUPPORTED_OBJECT_TYPE, type.Name));
                        else
                            return result;
                    }
            }
        }
        
        /// <summary>
        /// Returns the appropriate column size in characters for the specificed SQL type.
        /// </summary>
        /// <param name="typeMeta">The SQL type metadata from which to determine the matching column size.</param>
        /// <returns>The column size of the SQL type.</returns>
        public int GetColumnSize(TypeMetadata typeMeta)
        {
            switch (typeMeta.Type)
            {
                case SqlType.WLongVarChar:
                case SqlType.WVarChar:
                case SqlType.WChar:
                case SqlType.LongVarBinary:
                case SqlType.VarBinary:
                case SqlType.Binary:
                case SqlType.LongVarChar:
                case SqlType.Char:
                case SqlType.VarChar:
                    // Character and binary lengths come straight from LengthOrIntervalPrecision,
                    // which must already hold the declared length.
                    return typeMeta.LengthOrIntervalPrecision;
                
                case SqlType.Type_Time:
                    // Time with no fractional seconds takes the 8 characters of hh:mm:ss.
                    if (typeMeta.Precision == 0)
                    {
                        return 8;
                    }
                    
                    // The extra 1 is the decimal point. For example, precision 3 gives 9 + 3 = 12
                    // characters for hh:mm:ss.fff.
                    return 9 + typeMeta.Precision;

                case SqlType.Type_Date:
                    return 10;

                case SqlType.Type_Timestamp:
                    if (typeMeta.Precision == 0)
                    {
                        // This is the 19 characters of yyyy-mm-dd hh:mm:ss. A nonzero precision
                        // adds a point plus that many digits, so precision 6 gives 26.
                        return 19;
                    }
                    
                    return 20 + typeMeta.Precision;

                case SqlType.Numeric:
                case SqlType.Decimal:
                    return typeMeta.Precision;

                case SqlType.Real:
                    return 7;

                case SqlType.Float:
                case SqlType.Double:
                    return 15;

                case SqlType.Guid:
                    return 36;

                case SqlType.Bit:
                    return 1;

                case SqlType.BigInt:
                    // Signed 64-bit values have at most 19 digits, while unsigned values reach 20
                    // digits (18446744073709551615).
                    if (typeMeta.IsSigned)
                    {
                        // A Float is reported with the same 15 digits as a Double, although their
                        // byte sizes may be set apart elsewhere.
                        return 19;
                    }
                        
                    return 20;

                case SqlType.Integer:
                    return 10;

                case SqlType.SmallInt:
                    return 5;

                case SqlType.TinyInt:
                    return 3;

                case SqlType.Interval_Year:
                case SqlType.Interval_Month:
                case SqlType.Interval_Day:
                case SqlType.Interval_Hour:
                case SqlType.Interval_Minute:
                    return typeMeta.LengthOrIntervalPrecision;

                case SqlType.Interval_Second:
                {
                    if (typeMeta.Precision == 0)
                    {
                        // With no fractional part the size is just the leading precision, for
                        // example 2 for a two-digit seconds field.
                        return typeMeta.LengthOrIntervalPrecision;
                    }

                    // length+scale+sign and length+scale+sign+precision
                    return typeMeta.LengthOrIntervalPrecision + typeMeta.Precision + 1;
                }

                case SqlType.Interval_Year_To_Month:
                case SqlType.Interval_Day_To_Hour:
                case SqlType.Interval_Hour_To_Minute:
                    // Each added trailing field costs 3 characters: a separator and two digits.
                    // For example, a leading precision of 2 gives 5.
                    return typeMeta.LengthOrIntervalPrecision + 3;

                case SqlType.Interval_Day_To_Minute:
                    return typeMeta.LengthOrIntervalPrecision + 6;

                case SqlType.Interval_Day_To_Second:
                {
                    if (typeMeta.Precision == 0)
                    {
                        // The day-to-second base adds three separator-plus-two-digit fields,
                        // giving 9. A fractional part adds a point and its digits, for example 2 +
                        // 9 + 1 + 6 = 18 for precision 6.
                        return typeMeta.LengthOrIntervalPrecision + 9;
                    }

                    return typeMeta.LengthOrIntervalPrecision + typeMeta.Precision + 10;
                }

                case SqlType.Interval_Hour_To_Second:
                {
                    if (typeMeta.Precision == 0)
                    {
                        return typeMeta.LengthOrIntervalPrecision + 6;
                    }

                    // Hour-to-second has two trailing fields, giving 6, plus 1 for the point when
                    // fractional digits are present.
                    return typeMeta.LengthOrIntervalPrecision + typeMeta.Precision + 7;
                }

                case SqlType.Interval_Minute_To_Second:
                {
                    if (typeMeta.Precision == 0)
                    {
                        return typeMeta.LengthOrIntervalPrecision + 3;
                    }

                    // Minute-to-second has one trailing field, giving 3, plus 1 for the point when
                    // fractional digits are present.
                    return typeMeta.LengthOrIntervalPrecision + typeMeta.Precision + 4;
                }

                default:
                    throw ExceptionBuilder.CreateException(String.Format(Resources.INVALID_SQL_TYPE, typeMeta.Type));
            }
        }
        
        /// <summary>
        /// Returns the appropriate value length for the specificed SQL data type.
        /// </summary>
        /// <param name="type">The SQL data type for which to return the value size.</param>
        /// <returns>The value size of the SQL data type.</returns>
        public int GetSizeInBytes(int type)
        {
            // These are fixed value sizes only. Character and binary types are not listed and
            // throw, and GetCustomSizeInBytes is not consulted here.
            switch (type)
            {
                case (int) SqlType.BigInt:
                    return 8;

                case (int) SqlType.Bit:
                    return 1;

                case (int) SqlType.Type_Date:
                    return 6;

                case (int) SqlType.DateTime:
                case (int) SqlType.Type_Timestamp:
                    return 16;
                    
                case (int) SqlType.DateTimeOffset:
                    return 20;
                    
                case (int) SqlType.Decimal:
                    // Decimal and Numeric share one fixed 40-byte size regardless of their
                    // precision.
                    return 40;

                case (int) SqlType.Float:
                case (int) SqlType.Double:
                    return 8;

                case (int) SqlType.Integer:
                    return 4;

                case (int) SqlType.Numeric:
                    return 40;

                case (int) SqlType.Real:
                    return 4;

                case (int) SqlType.SmallInt:
                    return 2;

                case (int) SqlType.Type_Time:
                    return 6;

                case (int) SqlType.TinyInt:
                    return 1;

                // Intervals
                case (int) SqlType.Interval_Year:
                case (int) SqlType.Interval_Month:
                case (int) SqlType.Interval_Day:
                case (int) SqlType.Interval_Hour:
                case (int) SqlType.Interval_Minute:
                case (int) SqlType.Interval_Second:
                case (int) SqlType.Interval_Year_To_Month:
                case (int) SqlType.Interval_Day_To_Hour:
                case (int) SqlType.Interval_Day_To_Minute:
                case (int) SqlType.Interval_Day_To_Second:
                case (int) SqlType.Interval_Hour_To_Minute:
                case (int) SqlType.Interval_Hour_To_Second:
                case (int) SqlType.Interval_Minute_To_Second:
                    // Every interval variant uses the same 34-byte size, whatever its fields.
                    return 34;

                case (int) SqlType.Guid:
                    return 16;

                default:
                    throw ExceptionBuilder.CreateException(String.Format(Resources.INVALID_SQL_TYPE, type));
            }
        }

        /// <summary>
        /// Returns the appropriate value length for the specificed custom SQL data type.
        /// </summary>
        /// <param name="type">The SQL data type for which to return the value size.</param>
        /// <returns>The value size of the SQL data type.</returns>
        protected virtual int GetCustomSizeInBytes(int type)
        {
            throw ExceptionBuilder.CreateException(String.Format(Resources.INVALID_SQL_TYPE, type));
        }

        /// <summary>
        /// Returns the appropriate SQL type for the specificed common language type.
        /// If the type cannot be mapped to that of .NET data engine, you should override this API and return
        /// a valid value.
        /// </summary>
        /// <param name="type">
        /// The common language type from which to determine the matching SQL data type.
        /// </param>
        /// <returns>The SQL data type of the specified common language type.</returns>
        protected virtual int GetCustomSqlType(Type type, out bool isSigned)
        {
            // Returning 0 tells GetSqlType that the type is unsupported, and that causes it to
            // throw.
            isSigned = false;
            return 0;
        }

        /// <summary>
        /// Returns the appropriate common language type for the specificed SQL data type.
        /// </summary>
        /// <param name="type">The SQL data type for which to retrieve the common language type.</param>
        /// <param name="isSigned">
        /// Whether the type is signed.
        /// </param>
        /// <returns>The common language type of the specified SQL data type.</returns>
        public Type GetFrameworkType(int type, bool isSigned)
        {
            switch (type)
            {
                case (int) SqlType.Char:
                case (int) SqlType.WChar:
                case (int) SqlType.VarChar:
                case (int) SqlType.WVarChar:
                case (int) SqlType.LongVarChar:
                case (int) SqlType.WLongVarChar:
                    return typeof(String);

                case (int) SqlType.BigInt:
                    // Unlike GetSqlType, signedness here is an input that picks between the signed
                    // and unsigned CLR types.
                    if (isSigned)
                    {
                        return typeof(long);
                    }
                    else
                    {
                        return typeof(ulong);
                    }

                case (int) SqlType.VarBinary:
                case (int) SqlType.Binary:
                case (int) SqlType.LongVarBinary:
                    return typeof(Byte[]);

                case (int) SqlType.Bit:
                    return typeof(bool);

                case (int) SqlType.Decimal:
                case (int) SqlType.Numeric:
                    return typeof(decimal);

                case (int) SqlType.Double:
                case (int) SqlType.Float:
                    return typeof(double);

                case (int) SqlType.Integer:
                    if (isSigned)
                    {
                        return typeof(int);
                    }
                    else
                    {
                        return typeof(uint);
                    }

                case (int) SqlType.Real:
                    return typeof(float);

                case (int) SqlType.SmallInt:
                    if (isSigned)
                    {
                        return typeof(short);
                    }
                    else
                    {
                        return typeof(ushort);
                    }

                case (int) SqlType.Type_Date:
                case (int) SqlType.Type_Time:
                case (int) SqlType.Type_Timestamp:
                    // All three date and time types come back as DateTime, so the concise type
                    // cannot be recovered from the CLR type.
                    return typeof(DateTime);
                    
                case (int) SqlType.DateTimeOffset:
                    return typeof(DateTimeOffset);

                case (int) SqlType.TinyInt:
                    if (isSigned)
                    {
                        return typeof(sbyte);
                    }
                    else
                    {
                        return typeof(byte);
                    }

                // Intervals
                case (int) SqlType.Interval_Year:
                case (int) SqlType.Interval_Month:
                case (int) SqlType.Interval_Day:
                case (int) SqlType.Interval_Hour:
                case (int) SqlType.Interval_Minute:
                case (int) SqlType.Interval_Second:
                case (int) SqlType.Interval_Year_To_Month:
                case (int) SqlType.Interval_Day_To_Hour:
                case (int) SqlType.Interval_Day_To_Minute:
                case (int) SqlType.Interval_Day_To_Second:
                case (int) SqlType.Interval_Hour_To_Minute:
                case (int) SqlType.Interval_Hour_To_Second:
                case (int) SqlType.Interval_Minute_To_Second:
                    // Year and month intervals also map to TimeSpan here, although GetSqlType maps
                    // DSIMonthSpan rather than TimeSpan to year-to-month.
                    return typeof(TimeSpan);
                case (int)SqlType.Guid:
                    return typeof(Guid);
                default:
                    // The override may change isSigned, but since the parameter is passed by value
                    // the caller never sees that change.
                    Type customType = GetCustomFrameworkType(type, out isSigned);
                    // A null from the override means the type is unknown and triggers the
                    // exception below.
                    if (customType == null)
                        throw ExceptionBuilder.CreateException(String.Format(Resources.INVALID_SQL_TYPE, type));
                    return customType;
            }
        }

        /// <summary>
        /// Returns the appropriate common language type for the specificed SQL data type.
        /// </summary>
        /// <param name="type">The SQL data type for which to retrieve the common language type.</param>
        /// <param name="isSigned">
        /// Set to whether the type is signed.
        /// </param>
        /// <returns>The common language type of the specified SQL data type.</returns>
        protected virtual Type GetCustomFrameworkType(int type, out bool isSigned)
        {
            isSigned = false;
            return null;
        }
        
        /// <summary>
        /// Determines if the specified type is a best match driver SQL type.
        /// </summary>
        /// <param name="sqlType">The SQL type to test.</param>
        /// <returns>True if the type is a best match type, false otherwise.</returns>
        public bool IsBestMatch(int sqlType)
        {
            switch(sqlType)
            {
                // The listed ODBC types are reported as not a best match even though they may be
                // valid SqlType values.
                case ODBC.SQL_CHAR:
                case ODBC.SQL_LONGVARCHAR:
                case ODBC.SQL_WCHAR:
                case ODBC.SQL_WVARCHAR:
                case ODBC.SQL_WLONGVARCHAR:
                case ODBC.SQL_LONGVARBINARY:
                case ODBC.SQL_VARBINARY:
                case ODBC.SQL_FLOAT:
                case ODBC.SQL_TYPE_DATE:
                case ODBC.SQL_TYPE_TIME:
                    return false;
                default:
                    // The value is cast to short because SqlType is checked with Enum.IsDefined,
                    // which requires the enum's underlying type. Values outside the short range
                    // wrap before the check.
                    return Enum.IsDefined(typeof(SqlType), (short)sqlType) || IsCustomTypeBestMatch(sqlType);
            }
        }

        /// <summary>
        /// Determines if the specified custom type is a best match driver SQL type.
        /// </summary>
        /// <param name="sqlType">The SQL type to test.</param>
        /// <returns>True if the type is a best match type, false otherwise.</returns>
        protected virtual bool IsCustomTypeBestMatch(int sqlType)
        {
            // By default any otherwise unknown type is accepted as a best match.
            return true;
        }

        /// <summary>
        /// Determine whether the type is a custom one.
        /// </summary>
        /// <param name="sqlType">The SQL type to test.</param>
        /// <returns>True if the type is a custom one, false otherwise.</returns>
        public virtual bool IsCustomType(int sqlType)
        {
            return false;
        }

        # endregion Methods
    }
}// namespace Renbevia.DotNetDSI.DataEngine
