using System;
using System.Collections.Generic;
using Renbevia.DotNetDSI.Security;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// An abstract class to be inherited by drivers to enable base functionality. Handles creating connections.
    /// </summary>
    public abstract class DSIEnvironment : IEnvironment
    {
        /// <summary>
        /// Keys use EnvironmentPropertyKeyComparator.Default; defaults are added once, so a
        /// duplicate in LoadDefaultProperties throws.
        /// </summary>
        private IDictionary<EnvironmentPropertyKey, object>
        m_EnvironmentSettings
            = new Dictionary<EnvironmentPropertyKey, object>(EnvironmentPropertyKeyComparator.Default);

        /// <summary>
        /// Creates DSIEnvironment instance given Driver object.
        ///
        /// <param name="driver">The driver object</param>
        /// </summary>
        protected DSIEnvironment(IDriver driver)
        {
            // Checked before Driver.Log is used on the next lines, which would otherwise
            // dereference null.
            Utilities.NullCheck("driver", driver);

            Driver = driver;

            LogUtilities.LogFunctionEntrance(Driver.Log, driver);

            LoadDefaultProperties();
        }

        /// <summary>
        /// The driver that created the environment.
        /// </summary>
        public IDriver Driver { get; private set; }

        /// <summary>
        /// The destructor of DSIEnvironment
        /// </summary>
        public virtual void Dispose()
        {
        }

        /// <summary>
        /// A function abstract to Environment classes that must be implemented.
        /// Handles creating a driver-specific Connection object.
        /// </summary>
        public abstract IConnection CreateConnection();

        /// <summary>
        /// Optional method to create a connection in which user credentials are provided.
        /// Drivers with intergrated authentication will implment this with their respective method,
        /// such as Kerberos authentication.
        /// This function must be overriden in order to create a connection with a user provided credentials
        /// in DriverManager.cs.
        /// </summary>
        public virtual IConnection CreateConnection(ICredentials in_credentials)
        {
            // Without an override, credential-based connections always fail with
            // FUNC_NOT_SUPPORTED.
            throw ExceptionBuilder.CreateException(Properties.Resources.FUNC_NOT_SUPPORTED);
        }

        public IWarningListener WarningListener { get; set; }

        /// <summary>
        /// Returns the environment property value for the specified key.
        ///
        /// <param name="key">The key identifying the environment property value to return.</param>
        /// </summary>
        public virtual object GetProperty(EnvironmentPropertyKey key)
        {
            LogUtilities.LogFunctionEntrance(Driver.Log, key);

            object settingValue;
            // A missing key throws; the message includes the key name.
            if (!m_EnvironmentSettings.TryGetValue(key, out settingValue))
            {
                String errMessage = String.Format(Properties.Resources.ENV_PROP_NOT_FOUND, key);
                LogUtilities.LogError(Driver.Log, errMessage);
                throw ExceptionBuilder.CreateException(errMessage);
            }
            return settingValue;
        }

        /// <summary>
        /// Sets the environment property value for the specified key.
        /// Specific environment properties will have special behaviour.
        /// See <see cref="EnvironmentPropertyKey"/> for more information.
        ///
        /// <param name="key">The key identifying the environment property to return.</param>
        /// <param name="value">The value to set.</param>
        /// </summary>
        public virtual void SetProperty(EnvironmentPropertyKey key, Object value)
        {
            LogUtilities.LogFunctionEntrance(Driver.Log, key, value);

            // Output null-terminated strings can only stay on: anything but a boxed uint 1,
            // including an int 1 or null, is rejected and nothing is stored.
            if (EnvironmentPropertyKey.DSI_ENV_OUTPUT_NTS == key)
            {
                uint? outputNts = value as uint?;
                if (!outputNts.HasValue || 1 != outputNts.Value)
                {
                    LogUtilities.LogError(Driver.Log, Properties.Resources.ENV_NTS_NOT_SUPPORTED);
                    throw ExceptionBuilder.CreateException(ErrorCode.DIAG_OPTL_FEAT_NOT_IMPLD, Properties.Resources.ENV_NTS_NOT_SUPPORTED);
                }
            }

            m_EnvironmentSettings[key] = value;
        }

        /// <summary>
        /// Loads the default settings into the m_EnvironmentSettings list.
        /// </summary>
        private void LoadDefaultProperties()
        {
            // Stored as int 1, while SetProperty only accepts uint 1 for this key, so the default
            // and a set value differ in boxed type.
            m_EnvironmentSettings.Add(EnvironmentPropertyKey.DSI_ENV_OUTPUT_NTS, 1);
            m_EnvironmentSettings.Add(EnvironmentPropertyKey.DSI_ENV_MAX_DRIVER_CONNECTIONS, (ushort)0);
            m_EnvironmentSettings.Add(EnvironmentPropertyKey.DSI_ENV_ODBC_VERSION, 3);
            m_EnvironmentSettings.Add(EnvironmentPropertyKey.DSI_ENV_DATA_ACCESS_API, 2);
            m_EnvironmentSettings.Add(EnvironmentPropertyKey.DSI_ENV_APPLICATION_KEY, "");
            m_EnvironmentSettings.Add(EnvironmentPropertyKey.DSI_ENV_PRIVATE_DRIVER_LOCATION, "");
        }
    }
}
