using System.Collections.Generic;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// An abstract class representing a statement.
    /// </summary>
    public abstract class DSIStatement : IStatement, System.IDisposable
    {
        //------------------------------------------------------------------
        // Properties Related to Statement Connection
        //------------------------------------------------------------------
        #region Statement Connection

        /// <summary>
        /// Gets the connection corresponding to the statement.
        /// </summary>
        public IConnection Connection { get; private set; }

        /// <summary>
        /// Gets or sets the warning listener.
        /// </summary>
        public IWarningListener WarningListener { get; set; }

        #endregion

        //------------------------------------------------------------------
        // Constructors
        //------------------------------------------------------------------
        #region Constructors
        /// <summary>
        /// Instantiates a new instance of the statement class. This constructor initializes the statement
        /// with the corresponding connection.
        /// </summary>
        /// <param name="connection">The connection to initialize the statement with.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when the provided connection is null.</exception>
        protected DSIStatement(IConnection connection)
        {
            // Validation runs before the assignment so a null connection never reaches
            // Connection.Log on the next line, which would otherwise throw a
            // NullReferenceException instead of an ArgumentNullException.
            Utilities.NullCheck("connection", connection);

            Connection = connection;
            LogUtilities.LogFunctionEntrance(Connection.Log, connection);

            // Defaults are loaded last because every accessor reads these dictionaries, and
            // LoadDefaultProperties uses Add, so calling it a second time on the same instance
            // would throw on duplicate keys.
            LoadDefaultProperties();
        }
        #endregion

        //------------------------------------------------------------------
        // Disposer
        //------------------------------------------------------------------
        #region IDisposable Members

        /// <summary>
        /// Dispose this instance.
        /// </summary>
        public virtual void Dispose() { }

        #endregion

        //------------------------------------------------------------------
        // Methods
        //------------------------------------------------------------------
        #region Methods
        /// <summary>
        /// Creates a data engine for the DSI statement.
        /// </summary>
        /// <returns>Newly created data engine.</returns>
        public abstract DataEngine.IDataEngine CreateDataEngine();

        /// <summary>
        /// Retrieves a custom statement property corresponding to the provided key.
        /// </summary>
        /// <param name="key">Custom statment property key.</param>
        /// <returns>Value corresponding to key.</returns>
        /// <exception cref="Renbevia.DotNetDSI.DSIException">Thrown when the key is not found.</exception>
        public virtual object GetCustomProperty(int key)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key);

            // Custom properties have no defaults, so any key never passed to SetCustomProperty
            // fails here with a DSIException rather than returning null.
            if (!m_CustomStatementSettings.TryGetValue(key, out object value))
            {
                string message = string.Format(Properties.Resources.STMT_PROP_NOT_FOUND, key);
                LogUtilities.LogError(Connection.Log, message);
                throw ExceptionBuilder.CreateException(message);
            }

            return value;
        }

        /// <summary>
        /// Retrieves the PropertyType of the custom statement property specified by the key.
        /// </summary>
        /// <param name="key">Custom statement property key.</param>
        /// <returns>The PropertyType of the specified custom property.</returns>
        /// <exception cref="Renbevia.DotNetDSI.DSIException">Thrown because the operation is not supported.</exception>
        public virtual PropertyType GetCustomPropertyType(int key)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key);

            // The base class has no type information for custom properties, so this always throws;
            // subclasses that expose custom properties are expected to override it.
            LogUtilities.LogError(Connection.Log, Properties.Resources.FUNC_NOT_SUPPORTED);
            throw ExceptionBuilder.CreateException(Properties.Resources.FUNC_NOT_SUPPORTED);
        }

        /// <summary>
        /// Retrieves a statement propery corresponding to the provided key.
        /// </summary>
        /// <param name="key">Statment property key.</param>
        /// <returns>Value corresponding to key.</returns>
        /// <exception cref="Renbevia.DotNetDSI.DSIException">Thrown when the key is not found.</exception>
        public virtual object GetProperty(StatementPropertyKey key)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key);

            // Only keys seeded by LoadDefaultProperties or later set through SetProperty are
            // found; note that ROWSET_SIZE_MAX_LIMIT and ROWSET_SIZE_MIN_LIMIT are never seeded.
            if (!m_StatementSettings.TryGetValue(key, out object value))
            {
                string message = string.Format(Properties.Resources.STMT_PROP_NOT_FOUND, key);
                LogUtilities.LogError(Connection.Log, message);
                throw ExceptionBuilder.CreateException(message);
            }

            return value;
        }

        /// <summary>
        /// Gets a supported value similar to the supplied value. A similar value is one that is within
        /// the ranges of statement setting boundaries (i.e. between max and min). If an empty value is
        /// returned, then the provided value cannot be set.
        /// </summary>
        /// <param name="key">The key of the statement setting.</param>
        /// <param name="value">The desired value.</param>
        /// <returns>A value similar to the provided value, or an empty value if no value exists.</returns>
        /// <exception cref="System.ArgumentNullException">Thrown when the provided value is null.</exception>
        /// <exception cref="Renbevia.DotNetDSI.DSIException">The setting associated with the key cannot be found.</exception>
        public object GetSimilarValue(StatementPropertyKey key, object value)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key, value);
            // The value is unboxed directly as ulong below, so a boxed uint or ushort throws
            // InvalidCastException here even though IsValueSupported accepts those types.
            Utilities.NullCheck("value", value);

            // Only keys registered in m_StatementLimits (MAX_LENGTH, MAX_ROWS, QUERY_TIMEOUT,
            // ROWSET_SIZE) have a range; any other key throws.
            if (!m_StatementLimits.TryGetValue(key, out KeyValuePair<StatementPropertyKey, StatementPropertyKey> limitKeys))
            {
                LogUtilities.LogError(Connection.Log, Properties.Resources.STMT_PROP_LIMIT_NOT_FOUND);
                throw ExceptionBuilder.CreateException(Properties.Resources.STMT_PROP_LIMIT_NOT_FOUND);
            }

            // The stored limits are unboxed as ulong as well, so a limit overwritten through
            // SetProperty with another boxed type will throw InvalidCastException.
            ulong valueAsUlong = (ulong)value;
            ulong? max = null;
            if (m_StatementSettings.ContainsKey(limitKeys.Key))
            {
                max = (ulong)m_StatementSettings[limitKeys.Key];
            }

            ulong? min = null;
            if (m_StatementSettings.ContainsKey(limitKeys.Value))
            {
                min = (ulong)m_StatementSettings[limitKeys.Value];
            }

            // If max == min, then we do not have a similar value.
            if (max.HasValue && min.HasValue && max.GetValueOrDefault() == min.GetValueOrDefault() && max.HasValue == min.HasValue)
            {
                return null;
            }

            // Above the range the maximum is returned; for example a request of 5,000,000,000
            // against the default MAX_ROWS maximum 0xffffffff (4294967295) returns 4294967295.
            if (max.HasValue && max.GetValueOrDefault() < valueAsUlong && max.HasValue)
            {
                return max.Value;
            }

            // Below the range the minimum is returned. A value already inside the range also falls
            // through to null, so null does not mean only that nothing can be set.
            if (min.HasValue && min.GetValueOrDefault() > valueAsUlong && min.HasValue)
            {
                return min.Value;
            }

            // A limit key missing from m_StatementSettings leaves that side unbounded, which is
            // the case for ROWSET_SIZE.
            return null;
        }

        /// <summary>
        /// Returns whether the value for the supplied custom statement property key exists.
        /// </summary>
        /// <param name="key">Key mapped to the custom statement property.</param>
        /// <returns>True if the custom property exists; false if it does not.</returns>
        public virtual bool IsCustomProperty(int key)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key);
            return m_CustomStatementSettings.ContainsKey(key);
        }

        /// <summary>
        /// Returns whether the supplied value is supported for the supplied statement property key.
        /// </summary>
        /// <param name="key">Key mapped to the statement property.</param>
        /// <param name="value">Value to test for supported status.</param>
        /// <returns>True if supported; false if not supported.</returns>
        public virtual bool IsValueSupported(StatementPropertyKey key, object value)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key, value);

            // RETRIEVE_DATA is accepted with any value and skips the limit lookup, since it has no
            // entry in m_StatementLimits.
            if (key == StatementPropertyKey.DSI_STMT_RETRIEVE_DATA)
            {
                return true;
            }

            if (key == StatementPropertyKey.DSI_STMT_NOSCAN)
            {
                // NOSCAN accepts only 0 or 1, and the value must be a boxed ulong or the unboxing
                // throws.
                if (((ulong)value == 0) || ((ulong)value == 1))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }

            ulong max = 0;
            ulong min = 0;
            bool hasMax = false;
            bool hasMin = false;

            // Any other key must have registered limits, otherwise GetLimitKeys throws a
            // DSIException.
            KeyValuePair<StatementPropertyKey, StatementPropertyKey> limitKeys = GetLimitKeys(key);
            object tempValue;
            if (m_StatementSettings.TryGetValue(limitKeys.Key, out tempValue))
            {
                max = (ulong)tempValue;
                // A stored limit of 0 counts as no limit on that side; for example QUERY_TIMEOUT,
                // with both limits at 0, accepts any value.
                hasMax = (max != 0);
            }
            else
            {
                max = 0;
            }

            if (m_StatementSettings.TryGetValue(limitKeys.Value, out tempValue))
            {
                min = (ulong)tempValue;
                hasMin = (min != 0);
            }
            else
            {
                min = 0;
            }

            // Values must be boxed ulong, uint or ushort; any other type, including int, throws a
            // DSIException.
            ulong valueAsUlong = GetULongValue(value);

            // Equal non-zero limits pin the property to exactly that value; for example max = min
            // = 10 accepts only 10.
            if (hasMax && hasMin && max == min)
            {
                if (max != valueAsUlong)
                {
                    return false;
                }
            }
            else
            {
                if (hasMax && max < valueAsUlong)
                {
                    return false;
                }

                if (hasMin && min > valueAsUlong)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Notifies the DSI statement that the cursor name has changed.
        /// </summary>
        /// <param name="cursorName">New cursor name.</param>
        public virtual void NotifyCursorNameChange(string cursorName)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, cursorName);
        }

        /// <summary>
        /// Sets a custom statement property.
        /// </summary>
        /// <param name="key">Key mapped to the specified custom statement property.</param>
        /// <param name="value">Value to set the custom statement property to.</param>
        public virtual void SetCustomProperty(int key, object value)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key, value);
            // Set and Get do not validate; callers check with IsValueSupported first if the value
            // must respect the limits.
            m_CustomStatementSettings[key] = value;
        }

        /// <summary>
        /// Sets a statement property.
        /// </summary>
        /// <param name="key">Key mapped to the specified statement property.</param>
        /// <param name="value">Value to set the statement property to.</param>
        public virtual void SetProperty(StatementPropertyKey key, object value)
        {
            LogUtilities.LogFunctionEntrance(Connection.Log, key, value);
            m_StatementSettings[key] = value;
        }

        /// <summary>
        /// Gets the value associated with a statement property key. This property key must be represent a limit.
        /// For example, given DSI_STMT_MAX_LENGTH, the return value will be a pair of keys, where the key
        /// value is DSI_STMT_MAX_LENGTH_MAX_LIMIT, and the value is DSI_STMT_MAX_LENGTH_MIN_LIMIT.
        /// </summary>
        /// <param name="key">Key mapped to the statement property limits.</param>
        /// <returns>Keys corresponding to the statement property limits.</returns>
        /// <exception cref="Renbevia.DotNetDSI.DSIException">Thrown if the the provided key is not found.</exception>
        private KeyValuePair<StatementPropertyKey, StatementPropertyKey> GetLimitKeys(StatementPropertyKey key)
        {
            // The pair's Key is the max-limit key and its Value the min-limit key;
            // IsValueSupported and GetSimilarValue both rely on this order.
            if (m_StatementLimits.TryGetValue(key, out KeyValuePair<StatementPropertyKey, StatementPropertyKey> value))
            {
                return value;
            }

            string message = string.Format(Properties.Resources.STMT_PROP_NOT_FOUND, key);
            LogUtilities.LogError(Connection.Log, message);
            throw ExceptionBuilder.CreateException(message);
        }

        /// <summary>
        /// Retrieves the corresponding ulong value from a boxed type.
        /// </summary>
        /// <param name="value">The value to convert.</param>
        /// <returns>ulong representation of the object.</returns>
        /// <exception cref="Renbevia.DotNetDSI.DSIException">Thrown if the given object is of any type
        /// that is not assignable to a ulong.</exception>
        private ulong GetULongValue(object value)
        {
            // Only unsigned widths are widened; signed boxed values are rejected rather than
            // converted, so negative values never wrap into a ulong.
            if (value is ulong)
            {
                return (ulong)value;
            }
            else if (value is uint)
            {
                return (uint)value;
            }
            else if (value is ushort)
            {
                return (ushort)value;
            }
            else
            {
                LogUtilities.LogError(Connection.Log, Properties.Resources.FUNC_NOT_SUPPORTED);
                throw ExceptionBuilder.CreateException(Properties.Resources.FUNC_NOT_SUPPORTED);
            }
        }

        /// <summary>
        /// Loads default values for statement properties.
        /// </summary>
        private void LoadDefaultProperties()
        {
            //----------
            // Base properties.
            //----------
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_MAX_LENGTH, (ulong)0);
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_MAX_ROWS, (ulong)0);
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_QUERY_TIMEOUT, (ulong)0);
            // ADVANCED_CURSOR_TYPES is boxed as ushort rather than ulong, so readers must not
            // unbox it as ulong.
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_ADVANCED_CURSOR_TYPES, (ushort)0);
            // ROWSET_SIZE defaults to 1 while its own limit keys are never seeded, leaving it
            // unbounded in both range checks.
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_ROWSET_SIZE, (ulong)1);

            // 0xffffffff is the largest 32-bit unsigned value, making that the default upper bound
            // for MAX_LENGTH and MAX_ROWS.
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_MAX_LENGTH_MAX_LIMIT, (ulong)0xffffffff);
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_MAX_ROWS_MAX_LIMIT, (ulong)0xffffffff);
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_RETRIEVE_DATA, (ulong)1);
            // Both QUERY_TIMEOUT limits are 0; IsValueSupported treats 0 as unbounded, but
            // GetSimilarValue treats max == min as having no similar value and returns null.
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_QUERY_TIMEOUT_MAX_LIMIT, (ulong)0);
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_QUERY_TIMEOUT_MIN_LIMIT, (ulong)0);

            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_MAX_ROWS_MIN_LIMIT, (ulong)0);
            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_MAX_LENGTH_MIN_LIMIT, (ulong)0);

            // Each pair stores the max-limit key first and the min-limit key second; the range
            // checks read them in that order.
            m_StatementLimits.Add(
                StatementPropertyKey.DSI_STMT_MAX_LENGTH, 
                new KeyValuePair<StatementPropertyKey, StatementPropertyKey>(StatementPropertyKey.DSI_STMT_MAX_LENGTH_MAX_LIMIT, StatementPropertyKey.DSI_STMT_MAX_LENGTH_MIN_LIMIT)
            );

            m_StatementLimits.Add(StatementPropertyKey.DSI_STMT_MAX_ROWS, 
                new KeyValuePair<StatementPropertyKey, StatementPropertyKey>(StatementPropertyKey.DSI_STMT_MAX_ROWS_MAX_LIMIT, StatementPropertyKey.DSI_STMT_MAX_ROWS_MIN_LIMIT)
            );

            m_StatementLimits.Add(StatementPropertyKey.DSI_STMT_QUERY_TIMEOUT, 
                new KeyValuePair<StatementPropertyKey, StatementPropertyKey>(StatementPropertyKey.DSI_STMT_QUERY_TIMEOUT_MAX_LIMIT, StatementPropertyKey.DSI_STMT_QUERY_TIMEOUT_MIN_LIMIT)
            );
        
            m_StatementLimits.Add(
                StatementPropertyKey.DSI_STMT_ROWSET_SIZE, 
                new KeyValuePair<StatementPropertyKey, StatementPropertyKey>(StatementPropertyKey.DSI_STMT_ROWSET_SIZE_MAX_LIMIT, StatementPropertyKey.DSI_STMT_ROWSET_SIZE_MIN_LIMIT)
            );

            //------------------
            // Advanced Properties
            //------------------

            m_StatementSettings.Add(StatementPropertyKey.DSI_STMT_NOSCAN, (ulong)0);
        }
        #endregion

        //------------------------------------------------------------------
        // Private NonStatic Members
        //------------------------------------------------------------------
        #region Private NonStatic

        // Holds the current statement settings for the statement
        private readonly IDictionary<StatementPropertyKey, object> m_StatementSettings =
            new Dictionary<StatementPropertyKey, object>(StatementPropertyKeyComparator.Default);

        //The custom statement properties that have been set.
        private readonly IDictionary<int, object> m_CustomStatementSettings = new SortedDictionary<int, object>();

        // Holds mappings to the statement settings
        readonly IDictionary<StatementPropertyKey, KeyValuePair<StatementPropertyKey, StatementPropertyKey>> m_StatementLimits =
            new Dictionary<StatementPropertyKey, KeyValuePair<StatementPropertyKey, StatementPropertyKey>>(StatementPropertyKeyComparator.Default);
        #endregion

    }
}
