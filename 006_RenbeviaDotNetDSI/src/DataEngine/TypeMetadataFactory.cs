/*
 * Builds TypeMetadata objects from a SqlType or a raw integer code, giving each supported type a
 * fixed type-name constant and default precision, scale and length values. The two-argument static
 * overload picks signedness from the type and forwards to the three-argument overload, whose
 * switch calls a TypeMetadata constructor directly. Types no case handles go to the
 * CreateCustomTypeMetadata hook of the factory in the static Instance property, and a null result
 * becomes an exception. The integer overloads are instance methods: they send defined SqlType
 * values down the static path and other 16-bit unsigned codes to this object's own hook, which
 * returns null unless a subclass overrides it.
 */
using System;
using System.Linq;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Provides factory methods for creating TypeMetadata.
    /// </summary>
    public class TypeMetadataFactory
    {
      
        /// <summary>
        /// The instance of the TypeMetadataFactory.
        /// </summary>
        public static TypeMetadataFactory Instance { get; set; }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns>The TypeMetadata.</returns>
        public static TypeMetadata CreateTypeMetadata(SqlType type)
        {
            // Only the source is defaulted here, to DSII; signedness is still chosen per type by
            // the two-argument overload.
            return CreateTypeMetadata(type, TypeMetadata.SourceType.DSII);
        }
        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata.</returns>
        public static TypeMetadata CreateTypeMetadata(SqlType type, TypeMetadata.SourceType source)
        {
            // Decides signedness from the type alone and forwards to the three-argument overload.
            // For example, SmallInt is sent with true, so TypeMetadata's constructor looks it up
            // in its signed map and sets TDW to SSmallInt.
            switch (type)
            {
                case SqlType.BigInt:
                case SqlType.Decimal:
                case SqlType.Integer:
                case SqlType.Numeric:
                case SqlType.SmallInt:
                case SqlType.TinyInt:
                case SqlType.Float:
                case SqlType.Real:
                case SqlType.Double:
                    {
                        // Only TinyInt, SmallInt, Integer and BigInt keep this true value: the
                        // three-argument switch builds Decimal, Numeric, Float, Real and Double
                        // with the constructor that takes no isSigned, so those objects end up
                        // with IsSigned false.
                        return CreateTypeMetadata(type, true, source);
                    }
                case SqlType.Bit:
                case SqlType.Binary:
                case SqlType.Char:
                // DateTime is forwarded like the others, but the three-argument overload throws
                // for it, so no object is returned for DateTime on this path.
                case SqlType.DateTime:
                case SqlType.Guid:
                case SqlType.LongVarBinary:
                case SqlType.LongVarChar:
                case SqlType.VarBinary:
                case SqlType.VarChar:
                case SqlType.WChar:
                case SqlType.WLongVarChar:
                case SqlType.WVarChar:
                case SqlType.DateTimeOffset:
                case SqlType.Type_Date:
                case SqlType.Type_Time:
                case SqlType.Type_Timestamp:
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
                    {
                        return CreateTypeMetadata(type, false, source);
                    }
                default:
                    {
                        // Any other value is cast to ushort and handed to the factory stored in
                        // Instance, so Instance must be set before an unlisted type reaches this
                        // branch.
                        TypeMetadata result = Instance.CreateCustomTypeMetadata((ushort)type, source);

                        // A null result means the hook does not recognise the code; the exception
                        // message is formatted with the SqlType value.
                        if (result == null)
                        {
                            throw ExceptionBuilder.CreateException(
                                System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, type));
                        }
                        else
                        {
                            return result;
                        }
                    }

            }

        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <returns>The TypeMetadata.</returns>
        public static TypeMetadata CreateTypeMetadata(SqlType type, bool isSigned)
        {
            // Defaults the source to DSII and keeps the caller's signedness, unlike the
            // single-argument overload, which derives signedness from the type.
            return CreateTypeMetadata(type, isSigned, TypeMetadata.SourceType.DSII);
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata.</returns>
        public static TypeMetadata CreateTypeMetadata(SqlType type, bool isSigned, TypeMetadata.SourceType source)
        {
            // Each case fixes the type-name constant and passes precision, scale and
            // length-or-interval-precision, in that order, to the constructor. Every constructor
            // call ends in TypeMetadata's map lookup, which sets TDW or throws if the type is
            // missing from the chosen map.
            switch (type)
            {
                case SqlType.TinyInt:
                    {
                        // The four integer cases are the only ones that pass isSigned on. With
                        // false, TinyInt maps to TDW UTinyInt; with true, it maps to STinyInt.
                        return new TypeMetadata(type, TypeMetadata.TN_TINYINT, 0, 0, 0, isSigned, source);
                    }
                case SqlType.Binary:
                    {
                        // This constructor overload passes isSigned as false, so the unsigned map
                        // is used. For binary and character types both maps hold the same TDW
                        // value, so the result is unaffected.
                        return new TypeMetadata(type, TypeMetadata.TN_BINARY, 0, 0, 0, source);
                    }
                case SqlType.Char:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_CHAR, 0, 0, 0, source);
                    }
                case SqlType.Guid:
                    {
                        // Guid is given 36 both as its precision and as its length.
                        return new TypeMetadata(type, TypeMetadata.TN_GUID, 36, 0, 36, source);
                    }
                case SqlType.WVarChar:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_WVARCHAR, 0, 0, 0, source);
                    }
                case SqlType.WChar:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_WCHAR, 0, 0, 0, source);
                    }
                case SqlType.WLongVarChar:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_WLONGVARCHAR, 0, 0, 0, source);
                    }
                case SqlType.BigInt:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_BIGINT, 0, 0, 0, isSigned, source);
                    }
                case SqlType.LongVarBinary:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_LONGVARBINARY, 0, 0, 0, source);
                    }
                case SqlType.Bit:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_BIT, 0, 0, 0, source);
                    }
                case SqlType.VarBinary:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_VARBINARY, 0, 0, 0, source);
                    }
                case SqlType.Integer:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTEGER, 0, 0, 0, isSigned, source);
                    }
                case SqlType.Decimal:
                    {
                        // Decimal and Numeric both get precision 38, scale 0 and length 38, and
                        // the isSigned argument is not used.
                        return new TypeMetadata(type, TypeMetadata.TN_DECIMAL, 38, 0, 38, source);
                    }
                case SqlType.Type_Date:
                    {
                        // The name is taken from TN_TYPE_DATE, not TN_DATE; the same holds for the
                        // time and timestamp cases below.
                        return new TypeMetadata(type, TypeMetadata.TN_TYPE_DATE, 8, 0, 8, source);
                    }
                case SqlType.Type_Time:
                    {
                        // Application-sourced time values get precision 7; DSII-sourced ones keep
                        // 0 for precision, scale and length.
                        if (source == TypeMetadata.SourceType.Application)
                        {
                            return new TypeMetadata(type, TypeMetadata.TN_TYPE_TIME, 7, 0, 0, source);
                        }
                        else
                        {
                            return new TypeMetadata(type, TypeMetadata.TN_TYPE_TIME, 0, 0, 0, source);
                        }
                    }
                case SqlType.Type_Timestamp:
                    {
                        // Application source gives precision 7 and scale 0; any other source gives
                        // precision 6 and scale 6. The length is 0 either way.
                        if (source == TypeMetadata.SourceType.Application)
                        {
                            return new TypeMetadata(type, TypeMetadata.TN_TYPE_TIMESTAMP, 7, 0, 0, source);
                        }
                        else
                        {
                            return new TypeMetadata(type, TypeMetadata.TN_TYPE_TIMESTAMP, 6, 6, 0, source);
                        }
                    }
                case SqlType.DateTimeOffset:
                    {
                        // DateTimeOffset gets precision 6 and scale 6 whatever the source is.
                        return new TypeMetadata(type, TypeMetadata.TN_DATETIMEOFFSET, 6, 6, 0, source);
                    }
                case SqlType.LongVarChar:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_LONGVARCHAR, 0, 0, 0, source);
                    }
                case SqlType.Interval_Year:
                    {
                        // Every interval case passes 2 as its length-or-interval-precision. Cases
                        // without a seconds field leave precision and scale at 0.
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_YEAR, 0, 0, 2, source);
                    }
                case SqlType.Interval_Month:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_MONTH, 0, 0, 2, source);
                    }
                case SqlType.Interval_Day:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_DAY, 0, 0, 2, source);
                    }
                case SqlType.Interval_Hour:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_HOUR, 0, 0, 2, source);
                    }
                case SqlType.Interval_Minute:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_MINUTE, 0, 0, 2, source);
                    }
                case SqlType.Interval_Second:
                    {
                        // Intervals that end in seconds (Second, Day_To_Second, Hour_To_Second,
                        // Minute_To_Second) also get precision 6 and scale 6.
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_SECOND, 6, 6, 2, source);
                    }
                case SqlType.Interval_Year_To_Month:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_YEAR_TO_MONTH, 0, 0, 2, source);
                    }
                case SqlType.Interval_Day_To_Hour:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_DAY_TO_HOUR, 0, 0, 2, source);
                    }
                case SqlType.Interval_Day_To_Minute:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_DAY_TO_MINUTE, 0, 0, 2, source);
                    }
                case SqlType.Interval_Day_To_Second:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_DAY_TO_SECOND, 6, 6, 2, source);
                    }
                case SqlType.Interval_Hour_To_Minute:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_HOUR_TO_MINUTE, 0, 0, 2, source);
                    }
                case SqlType.Interval_Hour_To_Second:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_HOUR_TO_SECOND, 6, 6, 2, source);
                    }
                case SqlType.Interval_Minute_To_Second:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_INTERVAL_MINUTE_TO_SECOND, 6, 6, 2, source);                    }
                case SqlType.Numeric:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_NUMERIC, 38, 0, 38, source);
                    }
                case SqlType.SmallInt:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_SMALLINT, 0, 0, 0, isSigned, source);
                    }
                case SqlType.Float:
                    {
                        // Float and Double both get 15 for precision and length, and Real gets 7.
                        // None of the three passes isSigned on.
                        return new TypeMetadata(type, TypeMetadata.TN_FLOAT, 15, 0, 15, source);
                    }
                case SqlType.Real:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_REAL, 7, 0, 7, source);
                    }
                case SqlType.Double:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_DOUBLE, 15, 0, 15, source);
                    }
                case SqlType.VarChar:
                    {
                        return new TypeMetadata(type, TypeMetadata.TN_VARCHAR, 0, 0, 0, source);
                    }
                // DateTime is rejected with its own resource message rather than the generic
                // invalid-type one.
                case SqlType.DateTime:
                {
                    throw ExceptionBuilder.CreateException(
                        Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_DATETIME); 
                }
                default:
                    {
                        // Values with no case here are passed to Instance's hook with the caller's
                        // isSigned. These are enum members not listed above or codes cast to
                        // SqlType by callers.
                        TypeMetadata result = Instance.CreateCustomTypeMetadata((ushort)type, isSigned, source);

                        if (result == null)
                        {
                            throw ExceptionBuilder.CreateException(
                                System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, type));
                        }
                        else
                        {
                            return result;
                        }
                    }

            }
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns>The TypeMetadata.</returns>
        public TypeMetadata CreateTypeMetadata(int type)
        {
            // Values in the 16-bit signed range that name a defined SqlType take the static path.
            // A defined member with no switch case still ends at Instance's hook, not this
            // object's. Any other value from 0 to 65535, such as 40000, goes straight to this
            // object's hook.
            if (Int16.MinValue <= type && Int16.MaxValue >= type && Enum.IsDefined(typeof(SqlType), (short)type))
            {
                return CreateTypeMetadata((SqlType)type, TypeMetadata.SourceType.DSII);
            }

            else if (UInt16.MinValue <= type && UInt16.MaxValue >= type)
            {
                // Here the hook is called on this instance, so a subclass object used directly
                // gets its own override even if Instance holds another factory.
                TypeMetadata result = CreateCustomTypeMetadata((UInt16)type, TypeMetadata.SourceType.DSII);

                if (result != null)
                {
                    return result;
                }
            }

            // This is reached when the value is neither a defined SqlType nor within 0..65535, or
            // when the hook returned null. For example, 70000 fails both range checks and throws
            // here.
            throw ExceptionBuilder.CreateException(
                System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, type));
        }
        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata.</returns>
        public TypeMetadata CreateTypeMetadata(int type, TypeMetadata.SourceType source)
        {
            // Same routing as the single-argument version, with the caller's source passed to both
            // the static path and the hook.
            if (Int16.MinValue <= type && Int16.MaxValue >= type && Enum.IsDefined(typeof(SqlType), (short)type))
            {
                return CreateTypeMetadata((SqlType)type, source);
            }

            else if (UInt16.MinValue <= type && UInt16.MaxValue >= type)
            {
                TypeMetadata result = CreateCustomTypeMetadata((UInt16)type, source);

                if (result != null)
                {
                    return result;
                }
            }

            throw ExceptionBuilder.CreateException(
                System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, type));
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <returns>The TypeMetadata.</returns>
        public TypeMetadata CreateTypeMetadata(int type, bool isSigned)
        {
            // Same routing as above, but the caller's isSigned is kept, so the static path skips
            // the per-type signedness choice.
            if (Int16.MinValue <= type && Int16.MaxValue >= type && Enum.IsDefined(typeof(SqlType), (short)type))
            {
                return CreateTypeMetadata((SqlType)type, isSigned, TypeMetadata.SourceType.DSII);
            }

            else if (UInt16.MinValue <= type && UInt16.MaxValue >= type)
            {
                TypeMetadata result = CreateCustomTypeMetadata((UInt16)type, isSigned, TypeMetadata.SourceType.DSII);

                if (result != null)
                {
                    return result;
                }
            }

            throw ExceptionBuilder.CreateException(
                System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, type));
        }
        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata.</returns>
        public TypeMetadata CreateTypeMetadata(int type, bool isSigned, TypeMetadata.SourceType source)
        {
            // This is the fullest integer overload: it forwards type, signedness and source
            // unchanged to whichever path the range checks select.
            if (Int16.MinValue <= type && Int16.MaxValue >= type && Enum.IsDefined(typeof(SqlType), (short)type))
            {
                return CreateTypeMetadata((SqlType)type, isSigned, source);
            }

            else if (UInt16.MinValue <= type && UInt16.MaxValue >= type)
            {
                TypeMetadata result = CreateCustomTypeMetadata((UInt16)type, isSigned, source);

                if (result != null)
                {
                    return result;
                }
            }

            throw ExceptionBuilder.CreateException(
                System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, type));
        }

        /// <summary>
        /// Creates a custom TypeMetadata for a user data type.
        /// </summary>
        /// <param name="type">The user type.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata, or null if the user type is invalid.</returns>
        protected virtual TypeMetadata CreateCustomTypeMetadata(UInt16 type, TypeMetadata.SourceType source)
        {
            // The base hook knows no custom codes. Without an override, every code that the
            // switches above do not handle ends in an invalid-type exception.
            return null;
        }

        /// <summary>
        /// Creates a custom TypeMetadata for a user data type.
        /// </summary>
        /// <param name="type">The user type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata, or null if the user type is invalid.</returns>
        protected virtual TypeMetadata CreateCustomTypeMetadata(UInt16 type, bool isSigned, TypeMetadata.SourceType source)
        {
            // This is the signed variant that the three-argument static overload and the isSigned
            // integer overloads call; the base ignores isSigned and returns null.
            return null;
        }
    }
}
