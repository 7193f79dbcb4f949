using System.Collections.Generic;
using System.ComponentModel;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Contains type information for a particular column.
    /// </summary>
    public class TypeMetadata : 
        System.ICloneable,
        System.IEquatable<TypeMetadata>
    {

        #region CONSTANTS

        #region TYPE_NAME

        internal static readonly string TN_BIGINT = "SQL_BIGINT";
        internal static readonly string TN_BINARY = "SQL_BINARY";
        internal static readonly string TN_BIT = "SQL_BIT";
        internal static readonly string TN_CHAR = "SQL_CHAR";
        internal static readonly string TN_DATE = "SQL_DATE";
        internal static readonly string TN_DECIMAL = "SQL_DECIMAL";
        internal static readonly string TN_DOUBLE = "SQL_DOUBLE";
        internal static readonly string TN_FLOAT = "SQL_FLOAT";
        internal static readonly string TN_GUID = "SQL_GUID";
        internal static readonly string TN_INTEGER = "SQL_INTEGER";
        internal static readonly string TN_INTERVAL_DAY = "SQL_INTERVAL_DAY";
        internal static readonly string TN_INTERVAL_DAY_TO_HOUR = "SQL_INTERVAL_DAY_TO_HOUR";
        internal static readonly string TN_INTERVAL_DAY_TO_MINUTE = "SQL_INTERVAL_DAY_TO_MINUTE";
        internal static readonly string TN_INTERVAL_DAY_TO_SECOND = "SQL_INTERVAL_DAY_TO_SECOND";
        internal static readonly string TN_INTERVAL_HOUR = "SQL_INTERVAL_HOUR";
        internal static readonly string TN_INTERVAL_HOUR_TO_MINUTE = "SQL_INTERVAL_HOUR_TO_MINUTE";
        internal static readonly string TN_INTERVAL_HOUR_TO_SECOND = "SQL_INTERVAL_HOUR_TO_SECOND";
        internal static readonly string TN_INTERVAL_MINUTE = "SQL_INTERVAL_MINUTE";
        internal static readonly string TN_INTERVAL_MINUTE_TO_SECOND = "SQL_INTERVAL_MINUTE_TO_SECOND";
        internal static readonly string TN_INTERVAL_MONTH = "SQL_INTERVAL_MONTH";
        internal static readonly string TN_INTERVAL_SECOND = "SQL_INTERVAL_SECOND";
        internal static readonly string TN_INTERVAL_YEAR = "SQL_INTERVAL_YEAR";
        internal static readonly string TN_INTERVAL_YEAR_TO_MONTH = "SQL_INTERVAL_YEAR_TO_MONTH";
        internal static readonly string TN_LONGVARBINARY = "SQL_LONGVARBINARY";
        internal static readonly string TN_LONGVARCHAR = "SQL_LONGVARCHAR";
        internal static readonly string TN_NUMERIC = "SQL_NUMERIC";
        internal static readonly string TN_REAL = "SQL_REAL";
        internal static readonly string TN_SMALLINT = "SQL_SMALLINT";
        internal static readonly string TN_TIME = "SQL_TIME";
        internal static readonly string TN_TIMESTAMP = "SQL_TIMESTAMP";
        internal static readonly string TN_TINYINT = "SQL_TINYINT";

        // Needed for backwards compatibility
        internal static readonly string TN_TYPE_DATE = "SQL_TYPE_DATE";
        internal static readonly string TN_TYPE_TIME = "SQL_TYPE_TIME";
        internal static readonly string TN_TYPE_TIMESTAMP = "SQL_TYPE_TIMESTAMP";

        internal static readonly string TN_DATETIMEOFFSET = "SQL_DATETIMEOFFSET";
        internal static readonly string TN_VARBINARY = "SQL_VARBINARY";
        internal static readonly string TN_VARCHAR = "SQL_VARCHAR";
        internal static readonly string TN_WCHAR = "SQL_WCHAR";
        internal static readonly string TN_WLONGVARCHAR = "SQL_WLONGVARCHAR";
        internal static readonly string TN_WVARCHAR = "SQL_WVARCHAR";
        #endregion // TYPE_NAME

        #endregion // CONSTANTS

        #region MEMBERS

        #region TYPE_TO_TDW

        /// <summary>
        /// Signed data type to TDW data type map.
        /// </summary>
        internal static readonly Dictionary<SqlType, TDWType> s_SignedTypeMap = new Dictionary<SqlType, TDWType>(SqlTypeComparator.Default);

        /// <summary>
        /// Unsigned data type to TDW data type map.
        /// </summary>
        internal static readonly Dictionary<SqlType, TDWType> s_UnsignedTypeMap = new Dictionary<SqlType, TDWType>(SqlTypeComparator.Default);

        #endregion // TYPE_TO_TDW

        /// <summary>
        /// The type of the column.
        /// </summary>
        private SqlType m_Type;

        /// <summary>
        /// Whether the type is signed or not. This only applies to the following types: BigInt, Integer,
        /// Numeric, Decimal, SmallInt, and TinyInt.
        /// </summary>
        private bool m_IsSigned;
        #endregion // MEMBERS

        #region CONSTRUCTORS
        /// <summary>
        /// Builds both lookup tables once, before any instance exists. A SqlType missing from a
        /// table makes InferTDWType throw, so a new type needs an entry in both tables.
        /// SqlType.DateTime has no entry, so any constructor given DateTime throws.
        /// </summary>
        static TypeMetadata()
        {
            // Populate the type maps.
            s_SignedTypeMap.Add(SqlType.TinyInt, TDWType.STinyInt);
            // Every entry after TinyInt maps the same way in both tables, except BigInt, Integer
            // and SmallInt. Decimal and Numeric map to the same TDW type whatever the signedness.
            s_SignedTypeMap.Add(SqlType.Binary, TDWType.Binary);
            s_SignedTypeMap.Add(SqlType.Char, TDWType.Char);
            s_SignedTypeMap.Add(SqlType.Guid, TDWType.Guid);
            s_SignedTypeMap.Add(SqlType.WVarChar, TDWType.WVarChar);
            s_SignedTypeMap.Add(SqlType.WChar, TDWType.WChar);
            s_SignedTypeMap.Add(SqlType.WLongVarChar, TDWType.WLongVarChar);
            s_SignedTypeMap.Add(SqlType.BigInt, TDWType.SBigInt);
            s_SignedTypeMap.Add(SqlType.LongVarBinary, TDWType.LongVarBinary);
            s_SignedTypeMap.Add(SqlType.Bit, TDWType.Bit);
            s_SignedTypeMap.Add(SqlType.VarBinary, TDWType.VarBinary);
            s_SignedTypeMap.Add(SqlType.Integer, TDWType.SInteger);
            s_SignedTypeMap.Add(SqlType.Decimal, TDWType.Decimal);
            s_SignedTypeMap.Add(SqlType.Type_Timestamp, TDWType.Type_Timestamp);
            s_SignedTypeMap.Add(SqlType.Interval_Year, TDWType.Interval_Year);
            s_SignedTypeMap.Add(SqlType.Interval_Minute_To_Second, TDWType.Interval_Minute_To_Second);
            s_SignedTypeMap.Add(SqlType.Interval_Year_To_Month, TDWType.Interval_Year_To_Month);
            s_SignedTypeMap.Add(SqlType.Interval_Hour, TDWType.Interval_Hour);
            s_SignedTypeMap.Add(SqlType.Interval_Day_To_Hour, TDWType.Interval_Day_To_Hour);
            s_SignedTypeMap.Add(SqlType.Interval_Hour_To_Minute, TDWType.Interval_Hour_To_Minute);
            s_SignedTypeMap.Add(SqlType.Interval_Day_To_Minute, TDWType.Interval_Day_To_Minute);
            s_SignedTypeMap.Add(SqlType.Interval_Day, TDWType.Interval_Day);
            s_SignedTypeMap.Add(SqlType.Interval_Hour_To_Second, TDWType.Interval_Hour_To_Second);
            s_SignedTypeMap.Add(SqlType.Interval_Day_To_Second, TDWType.Interval_Day_To_Second);
            s_SignedTypeMap.Add(SqlType.Interval_Minute, TDWType.Interval_Minute);
            s_SignedTypeMap.Add(SqlType.Float, TDWType.Float);
            s_SignedTypeMap.Add(SqlType.Real, TDWType.Real);
            s_SignedTypeMap.Add(SqlType.Double, TDWType.Double);
            s_SignedTypeMap.Add(SqlType.DateTimeOffset, TDWType.DateTimeOffset);
            s_SignedTypeMap.Add(SqlType.SmallInt, TDWType.SSmallInt);
            s_SignedTypeMap.Add(SqlType.Interval_Month, TDWType.Interval_Month);
            s_SignedTypeMap.Add(SqlType.Interval_Second, TDWType.Interval_Second);
            s_SignedTypeMap.Add(SqlType.Type_Date, TDWType.Type_Date);
            s_SignedTypeMap.Add(SqlType.Type_Time, TDWType.Type_Time);
            s_SignedTypeMap.Add(SqlType.LongVarChar, TDWType.LongVarChar);
            s_SignedTypeMap.Add(SqlType.Numeric, TDWType.Numeric);
            s_SignedTypeMap.Add(SqlType.VarChar, TDWType.VarChar);

            // Same keys as the signed table. Only TinyInt, BigInt, Integer and SmallInt map to a
            // different, unsigned TDW type here.
            s_UnsignedTypeMap.Add(SqlType.TinyInt, TDWType.UTinyInt);
            s_UnsignedTypeMap.Add(SqlType.Binary, TDWType.Binary);
            s_UnsignedTypeMap.Add(SqlType.Char, TDWType.Char);
            s_UnsignedTypeMap.Add(SqlType.Guid, TDWType.Guid);
            s_UnsignedTypeMap.Add(SqlType.WVarChar, TDWType.WVarChar);
            s_UnsignedTypeMap.Add(SqlType.WChar, TDWType.WChar);
            s_UnsignedTypeMap.Add(SqlType.WLongVarChar, TDWType.WLongVarChar);
            s_UnsignedTypeMap.Add(SqlType.BigInt, TDWType.UBigInt);
            s_UnsignedTypeMap.Add(SqlType.LongVarBinary, TDWType.LongVarBinary);
            s_UnsignedTypeMap.Add(SqlType.Bit, TDWType.Bit);
            s_UnsignedTypeMap.Add(SqlType.VarBinary, TDWType.VarBinary);
            s_UnsignedTypeMap.Add(SqlType.Integer, TDWType.UInteger);
            s_UnsignedTypeMap.Add(SqlType.Decimal, TDWType.Decimal);
            s_UnsignedTypeMap.Add(SqlType.Type_Timestamp, TDWType.Type_Timestamp);
            s_UnsignedTypeMap.Add(SqlType.Interval_Year, TDWType.Interval_Year);
            s_UnsignedTypeMap.Add(SqlType.Interval_Minute_To_Second, TDWType.Interval_Minute_To_Second);
            s_UnsignedTypeMap.Add(SqlType.Interval_Year_To_Month, TDWType.Interval_Year_To_Month);
            s_UnsignedTypeMap.Add(SqlType.Interval_Hour, TDWType.Interval_Hour);
            s_UnsignedTypeMap.Add(SqlType.Interval_Day_To_Hour, TDWType.Interval_Day_To_Hour);
            s_UnsignedTypeMap.Add(SqlType.Interval_Hour_To_Minute, TDWType.Interval_Hour_To_Minute);
            s_UnsignedTypeMap.Add(SqlType.Interval_Day_To_Minute, TDWType.Interval_Day_To_Minute);
            s_UnsignedTypeMap.Add(SqlType.Interval_Day, TDWType.Interval_Day);
            s_UnsignedTypeMap.Add(SqlType.Interval_Hour_To_Second, TDWType.Interval_Hour_To_Second);
            s_UnsignedTypeMap.Add(SqlType.Interval_Day_To_Second, TDWType.Interval_Day_To_Second);
            s_UnsignedTypeMap.Add(SqlType.Interval_Minute, TDWType.Interval_Minute);
            s_UnsignedTypeMap.Add(SqlType.Float, TDWType.Float);
            s_UnsignedTypeMap.Add(SqlType.Real, TDWType.Real);
            s_UnsignedTypeMap.Add(SqlType.Double, TDWType.Double);
            s_UnsignedTypeMap.Add(SqlType.DateTimeOffset, TDWType.DateTimeOffset);
            s_UnsignedTypeMap.Add(SqlType.SmallInt, TDWType.USmallInt);
            s_UnsignedTypeMap.Add(SqlType.Interval_Month, TDWType.Interval_Month);
            s_UnsignedTypeMap.Add(SqlType.Interval_Second, TDWType.Interval_Second);
            s_UnsignedTypeMap.Add(SqlType.Type_Date, TDWType.Type_Date);
            s_UnsignedTypeMap.Add(SqlType.Type_Time, TDWType.Type_Time);
            s_UnsignedTypeMap.Add(SqlType.LongVarChar, TDWType.LongVarChar);
            s_UnsignedTypeMap.Add(SqlType.Numeric, TDWType.Numeric);
            s_UnsignedTypeMap.Add(SqlType.VarChar, TDWType.VarChar);
        }

        /// <summary>
        /// Standard constructor for a TypeMetadata.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="intervalPrecision">The length or interval precision for the type.</param>
        public TypeMetadata(SqlType type, string typeName, short precision, short scale, int intervalPrecision)
            : this(type, typeName, precision, scale, intervalPrecision, false)
        { }

        /// <summary>
        /// Constructor for a TypeMetadata that includes where the type originated from.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="lengthOrIntervalPrecision">The length or interval precision for the type.</param>
        /// <param name="source">Where the type originated from.</param>
        public TypeMetadata(SqlType type, string typeName, short precision, short scale, int lengthOrIntervalPrecision,
            SourceType source)
            : this(type, typeName, precision, scale, lengthOrIntervalPrecision, false, source)
        { }

        /// <summary>
        /// Constructor for a TypeMetadata of signed type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="lengthOrIntervalPrecision">The length or interval precision for the type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        public TypeMetadata(SqlType type, string typeName, short precision, short scale, int lengthOrIntervalPrecision,
            bool isSigned)
            : this(type, typeName, precision, scale, lengthOrIntervalPrecision, isSigned, SourceType.DSII)
        { }

        /// <summary>
        /// Constructor for a TypeMetadata that includes the source of the Type and if it is signed or not.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="lengthOrIntervalPrecision">The length or interval precision for the type.</param>
        /// <param name="source">Where the type originated from.</param>
        public TypeMetadata(SqlType type, string typeName, short precision, short scale, int lengthOrIntervalPrecision,
            bool isSigned, SourceType source)
        {
            // Fields are assigned directly, not through the Type and IsSigned setters. Each setter
            // would run the TDW lookup on a half-filled object: the Type setter before m_IsSigned
            // is set, the IsSigned setter before m_Type is set.
            m_Type = type;
            TypeName = typeName;
            Precision = precision;
            Scale = scale;
            LengthOrIntervalPrecision = lengthOrIntervalPrecision;
            m_IsSigned = isSigned;
            // Zero marks a standard, non-user type. Equals relies on this to choose its comparison
            // rule.
            UserDataType = 0;
            Source = source;

            // Must run last, once m_Type and m_IsSigned are both final. It throws if the pair has
            // no TDW mapping, so a constructor given an unmapped type never returns an instance.
            UpdateTypeInformation();
        }

        /// <summary>
        /// Constructor for a TypeMetadata for a given user data type.
        /// </summary>
        /// <param name="userType">The user type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="intervalPrecision">The length or interval precision for the type.</param>
        public TypeMetadata(ushort userType, string typeName, short precision, short scale, int intervalPrecision)
            : this(userType, typeName, precision, scale, intervalPrecision, false)
        { }

        /// <summary>
        /// Constructor for a TypeMetadata for a given user data type.
        /// </summary>
        /// <param name="userType">The user type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="intervalPrecision">The length or interval precision for the type.</param>
        /// <param name="source">Where the type originated from.</param>
        public TypeMetadata(ushort userType, string typeName, short precision, short scale, int intervalPrecision, SourceType source)
            : this(userType, typeName, precision, scale, intervalPrecision, false, source)
        { }

        /// <summary>
        /// Constructor for a TypeMetadata for a given user data type.
        /// </summary>
        /// <param name="userType">The user type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="intervalPrecision">The length or interval precision for the type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        public TypeMetadata(ushort userType, string typeName, short precision, short scale, int intervalPrecision,
            bool isSigned)
            : this(userType, typeName, precision, scale, intervalPrecision, isSigned, SourceType.DSII)
        { }

        /// <summary>
        /// Constructor for a TypeMetadata for a given user data type.
        /// </summary>
        /// <param name="userType">The user type.</param>
        /// <param name="typeName">The name of the type.</param>
        /// <param name="precision">The precision of the type.</param>
        /// <param name="scale">The scale of the type.</param>
        /// <param name="intervalPrecision">The length or interval precision for the type.</param>
        /// <param name="source">Where the type originated from.</param>
        public TypeMetadata(ushort userType, string typeName, short precision, short scale, int intervalPrecision, 
            bool isSigned, SourceType source)
            : this(SqlType.Char, typeName, precision, scale, intervalPrecision, isSigned, source)
        {
            // Set after the chained constructor, which always leaves it at 0. The underlying
            // SqlType is always Char, so a user type always gets Char's flags and TDW mapping, and
            // the TDW lookup can never fail.
            UserDataType = userType;
        }

        #endregion

        #region PROPERTIES

        /// <summary>
        /// Gets or sets the interval precision of this instance. 
        /// </summary>
        [System.Obsolete("Use LengthOrIntervalPrecision instead.")]
        public int IntervalPrecision
        {
            get
            {
                // Alias kept for older callers. Reads and writes go to the same storage as
                // LengthOrIntervalPrecision.
                return LengthOrIntervalPrecision;
            }
            set
            {
                LengthOrIntervalPrecision = value;
            }
        }

        /// <summary>
        /// Gets or sets the length or interval precision of this instance.
        /// </summary>
        public int LengthOrIntervalPrecision
        {
            get;
            set;
        }

        /// <summary>
        /// Gets whether or not the SQL type represents an approximate numeric type. 
        /// </summary>
        public bool IsApproximateNumericType { get; private set; }

        /// <summary>
        /// Gets whether or not the SQL type represents a binary type.
        /// </summary>
        public bool IsBinaryType { get; private set; }

        /// <summary>
        /// Gets whether or not the SQL type represents a character type. 
        /// </summary>
        public bool IsCharacterType { get; private set; }

        /// <summary>
        /// Gets whether or not the SQL type represents a character or a binary type.
        /// </summary>
        public bool IsCharacterOrBinaryType
        {
            // Wide character types count here as well, even though IsCharacterType alone is false
            // for them.
            get { return IsCharacterType || IsBinaryType || IsWideCharacterType; }
        }

        /// <summary>
        /// Gets whether or not the SQL type represents an exact numeric type.
        /// </summary>
        public bool IsExactNumericType { get; private set; }

        /// <summary>
        /// Gets whether or not the SQL type represents an integer type.
        /// </summary>
        public bool IsIntegerType { get; private set; }

        /// <summary>
        /// Gets whether or not the SQL type represents an interval type. 
        /// </summary>
        public bool IsIntervalType { get; private set; }

        /// <summary>
        /// Gets or sets whether or not the SQL type is signed. This only applies to the following
        /// types: BigInt, Integer, Numeric, Decimal, SmallInt, TinyInt.
        /// </summary>
        [DefaultValue(false)]
        public bool IsSigned
        {
            get
            {
                return m_IsSigned;
            }
            set
            {
                // The TDW type depends on signedness only for TinyInt, SmallInt, Integer and
                // BigInt; for other types the lookup gives the same result. If the current type
                // has no mapping, this throws after m_IsSigned has already been changed.
                m_IsSigned = value;

                // Only the TDW type is recomputed, because none of the Is...Type flags depend on
                // signedness.
                InferTDWType();
            }
        }

        /// <summary>
        /// Gets whether or not the SQL type represents a wide character type.
        /// </summary>
        public bool IsWideCharacterType { get; private set; }

        /// <summary>
        /// Gets or sets the precision of the SQL type.
        /// </summary>
        public short Precision { get; set; }

        /// <summary>
        /// Gets or sets the scale of the SQL type.
        /// </summary>
        public short Scale { get; set; }

        /// <summary>
        /// Gets or sets the SQL type. 
        /// </summary>
        public SqlType Type
        {
            get
            {
                return m_Type;
            }
            set
            {
                // Setting Type recomputes every flag and the TDW type. Precision, Scale, length
                // and TypeName keep their old values, so a caller that changes the type must also
                // set those to fit the new type.
                m_Type = value;
                UpdateTypeInformation();
            }
        }

        /// <summary>
        /// Gets or sets the TDW type.
        /// </summary>
        public TDWType TDW { get; protected set; }

        /// <summary>
        /// Gets or sets the type name of the SQL type. 
        /// </summary>
        public string TypeName { get; set; }

        /// <summary>
        /// Gets or sets the user data type.
        /// </summary>
        public ushort UserDataType { get; set; }

        /// <summary>
        /// Gets or sets where the type originated from.
        /// Can either be from Application (SourceType.Application) or from ODBC (SourceType.DSII).
        /// </summary>
        public SourceType Source { get; set; }

        #endregion

        #region METHODS

        /// <summary>
        /// Checks for equality with another TypeMetadata. 
        /// </summary>
        /// <param name="other">The other TypeMetadata.</param>
        /// <returns>Whether they are equal.</returns>
        public bool Equals(TypeMetadata other)
        {
            // A user type equals another user type only if the numbers match. This check never
            // looks at precision, scale or TDW. Passing null for other throws
            // NullReferenceException.
            if (this.UserDataType > 0 && this.UserDataType == other.UserDataType)
            {
                return true;
            }
            else if (this.UserDataType == 0 && other.UserDataType == 0)
            {
                // Only two standard types are compared past this point. A user type and a standard
                // type are never equal.
                if (TDW == other.TDW)
                {
                    return true;
                }
                else
                {
                    // Two character, wide-character or binary types count as equal even when their
                    // TDW types differ. For example, Char and VarChar are equal here, whereas Char
                    // and WChar are not. Precision, scale and length are never compared.
                    if ((this.IsCharacterType && other.IsCharacterType) ||
                        (this.IsWideCharacterType && other.IsWideCharacterType) ||
                        (this.IsBinaryType && other.IsBinaryType))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        #region PROTECTED_METHODS

        /// <summary>
        /// Update the metadata to use the appropriate TDW type. 
        /// </summary>
        private void InferTDWType()
        {
            TDWType tdwType;
            bool bFound;
            if (m_IsSigned)
            {
                // The signed flag picks which table is used. In both tables a missing type throws
                // with the type in the message, rather than falling back to the other table.
                bFound = s_SignedTypeMap.TryGetValue(m_Type, out tdwType);
                if (!bFound)
                {
                    throw ExceptionBuilder.CreateException(
                        System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, m_Type));
                }
            }
            else
            {
                bFound = s_UnsignedTypeMap.TryGetValue(m_Type, out tdwType);
                if (!bFound)
                {
                    throw ExceptionBuilder.CreateException(
                        System.String.Format(Renbevia.DotNetDSI.Properties.Resources.INVALID_SQL_TYPE, m_Type));
                }
            }

            // TDW is only assigned after a successful lookup, so a throw leaves the previous TDW
            // value in place.
            this.TDW = tdwType;
        }

        /// <summary>
        /// Update the type information for the SQL type.
        /// </summary>
        private void UpdateTypeInformation()
        {
            // Each flag comes from m_Type alone and is cached. Anything that changes m_Type must
            // call this method, or the flags and TDW go stale.
            this.IsApproximateNumericType = TypeUtilities.IsApproximateNumericType(m_Type);
            this.IsBinaryType = TypeUtilities.IsBinaryType(m_Type);
            this.IsCharacterType = TypeUtilities.IsCharacterType(m_Type);
            this.IsExactNumericType = TypeUtilities.IsExactNumericType(m_Type);
            this.IsIntegerType = TypeUtilities.IsIntegerType(m_Type);
            this.IsIntervalType = TypeUtilities.IsIntervalType(m_Type);
            this.IsWideCharacterType = TypeUtilities.IsWideCharacterType(m_Type);

            // Runs after the flags are set, so if it throws, the flags already describe the new
            // type while TDW still holds the old one.
            InferTDWType();
        }

        /// <summary>
        /// Creates a copy of the TypeMetadata.
        /// </summary>
        /// <returns>A copy of the TypeMetadata.</returns>
        public virtual object Clone()
        {
            // A shallow copy is enough here: every field is a value type or a string, so changing
            // the copy's properties does not affect the original.
            return this.MemberwiseClone();
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns>The TypeMetadata.</returns>
        [System.Obsolete("Use TypeMetadataFactory.CreateTypeMetadata instead.")]
        public static TypeMetadata CreateTypeMetadata(SqlType type)
        {
            // Forwards unchanged to the factory; the factory holds the type defaults.
            return TypeMetadataFactory.CreateTypeMetadata(type);
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata.</returns>
        [System.Obsolete("Use TypeMetadataFactory.CreateTypeMetadata instead.")]
        public static TypeMetadata CreateTypeMetadata(SqlType type, TypeMetadata.SourceType source)
        {
            return TypeMetadataFactory.CreateTypeMetadata(type, source);
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <returns>The TypeMetadata.</returns>
        [System.Obsolete("Use TypeMetadataFactory.CreateTypeMetadata instead.")]
        public static TypeMetadata CreateTypeMetadata(SqlType type, bool isSigned)
        {
            return TypeMetadataFactory.CreateTypeMetadata(type, isSigned);
        }

        /// <summary>
        /// Creates a TypeMetadata for a SQL type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="isSigned">Whether the type is signed.</param>
        /// <param name="source">Where the type originated from.</param>
        /// <returns>The TypeMetadata.</returns>
        [System.Obsolete("Use TypeMetadataFactory.CreateTypeMetadata instead.")]
        public static TypeMetadata CreateTypeMetadata(SqlType type, bool isSigned, TypeMetadata.SourceType source)
        {
            return TypeMetadataFactory.CreateTypeMetadata(type, isSigned, source);
        }

        #endregion // PROTECTED_METHODS

        #endregion // METHODS

        /// <summary>
        /// Enum for which Source the TypeMetadata originated from.
        /// </summary>
        public enum SourceType
        {
            /// <summary>
            /// DSII is value 0, so it is the default when none is given. Time and timestamp
            /// defaults differ for Application.
            /// </summary>
            DSII = 0,
            Application = 1
        };

    }

    /// <summary>
    /// Utility class to provide hashing and equality comparisons for SqlTypes.
    /// </summary>
    public class SqlTypeComparator : IEqualityComparer<SqlType>
    {
        #region MEMBERS
        /// <summary>
        /// static instance of SqlTypeComparator to provide easy access.
        /// </summary>
        private static readonly SqlTypeComparator s_DefaultInstance = new SqlTypeComparator();

        /// <summary>
        /// Get a static instance of this object.
        /// </summary>
        public static SqlTypeComparator Default
        {
            get
            {
                return s_DefaultInstance;
            }
        }
        #endregion

        #region INTERFACE_METHODS

        /// <summary>
        /// Returns whether the two parameters are equal.
        /// </summary>
        /// <param name="x">First parameter to compare.</param>
        /// <param name="y">Second parameter to compare.</param>
        /// <returns>whether the two parameters are equal</returns>
        public bool Equals(SqlType x, SqlType y)
        {
            // Compares the enum values directly, so the dictionaries never fall back to the
            // default comparer for the enum key.
            return x == y;
        }

        /// <summary>
        /// Creates a hash code for the given SqlType.
        /// </summary>
        /// <param name="obj">The SqlType.</param>
        /// <returns>The hash code.</returns>
        public int GetHashCode(SqlType obj)
        {
            // Equal SqlType values give equal hash codes, as the Equals rule above requires.
            return obj.GetHashCode();
        }

        #endregion
    }
}
