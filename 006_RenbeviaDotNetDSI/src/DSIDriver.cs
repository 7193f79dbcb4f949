using System;
using System.Collections.Generic;
using Renbevia.DotNetDSI.Security;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// An abstract class to be inherited by drivers to enable base functionality. Handles creating environments.
    /// </summary>
    public abstract class DSIDriver : IDriver
    {
        /// <summary>
        /// Keys are compared with DriverPropertyKeyComparator rather than the default enum
        /// comparer; every default is added once in LoadDefaultProperties, so adding the same key
        /// twice there throws at construction.
        /// </summary>
        private IDictionary<DriverPropertyKey, object>
        m_driverSettings
            = new Dictionary<DriverPropertyKey, object>(new DriverPropertyKeyComparator());

        protected ILogger m_Logger;

        /// <summary>
        /// Process names compared lower-cased and without extension; a host whose name is in this
        /// list gets async support switched off in LoadDefaultProperties.
        /// </summary>
        static List<string> s_asyncBlacklist = new List<string> { "qv", "qliksense", "qliksensebrowser", "qvconnect64", "qvconnect32", "msqry64", "msqry32"};

        /// <summary>
        /// The logger to log to.
        /// </summary>
        public virtual ILogger Log
        {
            get
            {
                // Created on first use, so the default logger is only built if nothing assigned
                // m_Logger first.
                return m_Logger ?? (m_Logger = new DSILogger("driver.log"));
            }
        }

        /// <summary>
        /// The name of the vendor.
        /// </summary>
        public virtual string VendorName
        {
            get
            {
                return "Renbevia";
            }
        }

        /// <summary>
        /// Creates a default driver instance.
        /// </summary>
        protected DSIDriver()
        {
            // Runs from the base constructor, before any derived constructor body, so derived
            // overrides cannot rely on their own fields here.
            LoadDefaultProperties();
        }

        /// <summary>
        /// Returns the DSIEventHandler the driver generated with the dll path and other info.
        ///
        /// The default implementation returns <code>null</code>.
        /// </summary>
        public virtual DSIEventHandler GetEventHandler(EventID eventID, object arg)
        {
            return null;
        }

        /// <summary>
        /// Creates a utility factory.
        ///
        /// The default implementation creates a utility factory.
        /// <see cref="UtilityFactory"/>
        /// </summary>
        /// <returns></returns>
        public virtual UtilityFactory CreateUtilityFactory()
        {
            return new UtilityFactory();
        }

        /// <summary>
        /// Creates a credential factory.
        ///
        /// The default implementation creates a default credential factory.
        /// <see cref="Renbevia.DotNetDSI.Security.SCredentialFactory"/>
        /// </summary>
        /// <returns></returns>
        public virtual ICredentialFactory CreateCredentialFactory()
        {
            // Passes the field, not Log, so this is null unless Log was read or m_Logger assigned
            // beforehand.
            return new SCredentialFactory(m_Logger);
        }

        /// <summary>
        /// A function abstract to Driver classes that must be implemented.
        /// Handles creating the driver-specific Environment object.
        /// </summary>
        public abstract IEnvironment CreateEnvironment();

        /// <summary>
        /// Destructor, which secures the closing of the m_Logger
        /// </summary>
        public virtual void Dispose()
        {
            // Goes through Log, so a logger is created here if none existed yet.
            this.Log.Dispose();
        }

        /// <summary>
        /// Returns the driver property value for the specified key.
        ///
        /// <param name="key">The key identifying the driver property value to return.</param>
        /// <returns>The driver property value.</returns>
        /// <exception cref="System.Exception">Thrown when a property with that key does not exist.</exception>
        /// </summary>
        public virtual Object GetProperty(DriverPropertyKey key)
        {
            LogUtilities.LogFunctionEntrance(Log, key);

            object settingValue;
            // Missing keys throw rather than returning null; a key stored with a null value (the
            // service principal name) still counts as present.
            if (!m_driverSettings.TryGetValue(key, out settingValue))
            {
                // Unlike the environment version, this message is not formatted with the key, so
                // the log does not say which key was missing.
                String errMessage = Properties.Resources.DRIVER_PROP_NOT_FOUND;
                LogUtilities.LogError(Log, errMessage);
                throw ExceptionBuilder.CreateException(errMessage);
            }
            return settingValue;
        }

        /// <summary>
        /// Sets the driver property value for the specified key.
        /// Specific driver properties will have special behaviour.
        /// See <see cref="DriverPropertyKey"/> for more information.
        ///
        /// <param name="key">The key identifying the driver property to return.</param>
        /// <param name="value">The value to set.</param>
        /// </summary>
        public virtual void SetProperty(DriverPropertyKey key, Object value)
        {
            LogUtilities.LogFunctionEntrance(Log, key, value);

            // The converter flags are static, so setting one of these on any driver changes
            // conversion for every driver in the process.
            switch (key)
            {
                case DriverPropertyKey.DSI_DRIVER_KEEP_NUMSTRING_LEADING_ZERO:
                    {
                        // The cast unboxes, so value must be a boxed uint; an int, ushort or null
                        // throws before anything is stored.
                        DotNetDSI.DataEngine.DataConverter.KeepNumStringLeadingZero = (1U == (uint)value);
                        break;
                    }
                case DriverPropertyKey.DSI_DRIVER_TRUNCATE_NUMSTRING_ZERO:
                    {
                        DotNetDSI.DataEngine.DataConverter.TruncateNumStringZero = (1U == (uint)value);
                        break;
                    }
                case DriverPropertyKey.DSI_DRIVER_PAD_LEADING_INTERVAL_FIELD:
                    {
                        DotNetDSI.DataEngine.DataConverter.PadLeadingIntervalField = (1U == (uint)value);
                        break;
                    }
                case DriverPropertyKey.DSI_DRIVER_KEEP_TIMESTAMPSTRING_FRACTION_ZERO:
                    {
                        DotNetDSI.DataEngine.DataConverter.KeepTimestampStringFractionZero = (1U == (uint)value);
                        break;
                    }
                case DriverPropertyKey.DSI_DRIVER_KEEP_TIMESTRING_FRACTION_ZERO:
                    {
                        DotNetDSI.DataEngine.DataConverter.KeepTimeStringFractionZero = (1U == (uint)value);
                        break;
                    }
                case DriverPropertyKey.DSI_FILTER_METADATA_SOURCE:
                    {
                        // DSI_FILTER_METADATA_SOURCE will not affect anything in our boilers;
                        break;
                    }
                case DriverPropertyKey.DSI_MEM_MANAGER_THRESHOLD_PERCENT:
                    {
                        // DSI_MEM_MANAGER_THRESHOLD_PERCENT will not affect anything in our boilers;
                        break;
                    }
                case DriverPropertyKey.DSI_DRIVER_SERVICE_PRINCIPAL_NAME:
                    {
                        // DSI_DRIVER_SERVICE_PRINCIPAL_NAME will not affect anything in our boilers;
                        break;
                    }
            }

            // Stored for every key, including ones not in the defaults, so SetProperty can add new
            // keys that GetProperty will later return.
            m_driverSettings[key] = value;
        }

        /// <summary>
        /// Loads the default settings into the m_driverSettings list.
        /// </summary>
        private void LoadDefaultProperties()
        {
            // Value types matter: readers unbox with a fixed type, so (ushort)0 and 0U are not
            // interchangeable.
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ACTIVE_ENVIRONMENTS, (ushort)0);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ALLOW_INCREASED_ODBC_STATEMENT_CONCURRENCY, 1U);

            // Async DBC off (0) and async mode 0 for listed hosts; otherwise 1 and 2.
            if (ShouldDisableAsyncSupport())
            {
                m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ASYNC_DBC_FUNCTIONS, 0U);
                m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ASYNC_MODE, 0U);
            }
            else
            {
                m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ASYNC_DBC_FUNCTIONS, 1U);
                m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ASYNC_MODE, 2U);
            }

            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_DRIVER_NAME, "");


            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ODBC_VER, "03.80");

            // Takes the first, second and fourth parts: "10.1.20.1161" gives "10.1.1161". The
            // version string needs at least four dot-separated parts or indexing throws.
            string[] versions = ProductVersion.VER_PRODUCTVERSION.Split(new char[] {'.'});
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_VER, versions[0] + "." + versions[1] + "." + versions[3]);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_FILE_USAGE, (ushort)0);

            // These three sizes and the later ints are boxed as int, not uint.
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_MAXIMUM_EXTRA_RETRIEVE_DATA_FOR_LENGTH, 65532);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_MAXIMUM_RETRIEVE_DATA_CHUNK_SIZE, 65532);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_MAXIMUM_PUSH_PARAM_DATA_CHUNK_SIZE, 65532);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_NATIVE_SQL_BEFORE_PREPARE, 1);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ODBC_INTERFACE_CONFORMANCE, 1U);

            m_driverSettings.Add(DriverPropertyKey.DSI_RETRIEVE_DATA_ORDER_RESTRICTION, (short)1);

            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_STANDARD_CLI_CONFORMANCE, 2U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_STRING_DATA_ENCODING, (short)1);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_WIDE_STRING_DATA_ENCODING,
                (short)1);

            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_XOPEN_CLI_YEAR, "1995");
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_KEEP_NUMSTRING_LEADING_ZERO, 0U);
            // The static converter flag is reset alongside its default so a new driver starts from
            // the same state as its stored setting.
            DotNetDSI.DataEngine.DataConverter.KeepNumStringLeadingZero = false;

            m_driverSettings.Add(DriverPropertyKey.DSI_MEM_MANAGER_STRATEGY, (ushort)2);
            m_driverSettings.Add(DriverPropertyKey.DSI_MEM_MANAGER_MEMORY_LIMIT, 1024UL);

            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_SUPPORTS_INTEGRATED_SECURITY, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_PAD_LEADING_INTERVAL_FIELD, 0U);
            // Same reset for the static interval padding flag; the other converter flags are not
            // reset here and keep whatever an earlier driver set.
            DotNetDSI.DataEngine.DataConverter.PadLeadingIntervalField = false;

            m_driverSettings.Add(DriverPropertyKey.DSI_FILTER_METADATA_SOURCE, 1U);
            m_driverSettings.Add(DriverPropertyKey.DSI_MEM_MANAGER_THRESHOLD_PERCENT, (ushort)80);
            // Stored as null, so GetProperty returns null for this key rather than throwing.
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_SERVICE_PRINCIPAL_NAME, null);

            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_KEEP_TIMESTAMPSTRING_FRACTION_ZERO, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_KEEP_TIMESTRING_FRACTION_ZERO, 0U);
            // Default 1 is stored but DataConverter.TruncateNumStringZero is not set here, so the
            // static flag keeps its existing value until SetProperty is called.
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_TRUNCATE_NUMSTRING_ZERO, 1U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_APPROXNUM_RADIX_IS_BINARY, 1U);
            m_driverSettings.Add(DriverPropertyKey.DSI_MEM_MANAGER_SWAP_DISK_LIMIT, 0UL);

            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ENABLE_DEFAULT_ENCODING_FOR_BINARY_CONVERSION, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_ENCRYPT_SWAP_FILE, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_UPDATECONNECTIONSETTINGS_REQUIRED, 1U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_TRANSACTION_CAPABILITY_KNOWN, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_RELAXED_STATEMENT_STATE_MACHINE, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_SUPPORT_TRANSLATION_SHARED_LIBRARY, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_CLEANUP_IN_FORK_CHILD, 1U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_USE_STDLIB_STRTOD, 0U);
            m_driverSettings.Add(DriverPropertyKey.DSI_DRIVER_LOG_QUERY_AT_PREPARE, 4);
        }

        /// <summary>
        /// Returns true if we should disable the DSI_DRIVER_ASYNC_DBC_FUNCTIONS and DSI_DRIVER_ASYNC_MODE Driver Properties.
        /// </summary>
        /// <returns></returns>
        static bool ShouldDisableAsyncSupport()
        {
            // Reads the current process once per driver construction; matching is exact on the
            // lower-cased name.
            return s_asyncBlacklist.Contains(System.Diagnostics.Process.GetCurrentProcess().ProcessName.ToLower());
        }
    }
}
