/*
 * Stores and reads SQL connection settings and a few feature switches as registry values under one
 * fixed key, with one subkey per named data source and the base key itself serving the unnamed
 * one. Every registry access goes through BaseKeys, which finds a writable base key under
 * LocalMachine and falls back to CurrentUser; OpenKeys and SetKeys then pick either the base key
 * or a named subkey. Reads fill an SQLConfig, with built-in defaults if asked, and
 * SqlConnectionStringFromConfig turns that config into a connection string builder. Writes set or
 * delete each value, so an empty field leaves no value behind, and OverwriteConfigurations clears
 * the listed sources before writing the new list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using Microsoft.Win32;

namespace ServiceRegistryHelper
{
    public static class RegistryHelper
    {
        /// <summary>
        /// Tries LocalMachine first, opening the key and creating it if absent, then tries
        /// CurrentUser. Each failure is collected, so when neither hive yields a key the
        /// AggregateException carries every cause.
        /// </summary>
        private static RegistryKey BaseKeys()
        {
            RegistryKey baseKey = null;
            List<Exception> Exceptions = new List<Exception>();

            try
            {
                baseKey = Registry.LocalMachine.OpenSubKey(@"Software\Dormetro\SecAttr", true);
                // OpenSubKey returns null rather than throwing when the key is missing, so
                // creation is attempted here and the key is then reopened with write access.
                if (baseKey == null)
                {
                    try
                    {
                        Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr");
                        baseKey = Registry.LocalMachine.OpenSubKey(@"Software\Dormetro\SecAttr", true);
                    }
                    catch (Exception ex)
                    {
                        Exceptions.Add(ex);
                    }
                }
            }
            catch (Exception e1)
            {
                Exceptions.Add(e1);
            }

            // Reached when LocalMachine could not be opened or created, such as when the process
            // has no rights to write there; CreateSubKey leaves an existing CurrentUser key as it
            // is.
            if (baseKey == null)
            {
                try
                {
                    Registry.CurrentUser.CreateSubKey(@"Software\Dormetro\SecAttr");
                    baseKey = Registry.CurrentUser.OpenSubKey(@"Software\Dormetro\SecAttr", true);
                }
                catch (Exception e2)
                {
                    Exceptions.Add(e2);
                }
            }

            if (baseKey == null)
            {
                throw new AggregateException("Could not access any registry keys", Exceptions);
            }

            return baseKey;
        }

        /// <summary>
        /// Returns the base key for a null or empty name, otherwise the named subkey opened
        /// read-only, or null if that subkey does not exist. The name "LocalServer" also falls back
        /// to the base key, because the readers label the base key with that name.
        /// </summary>
        private static RegistryKey OpenKeys(string regFolderName)
        {
            RegistryKey regKey;
            regKey = string.IsNullOrEmpty(regFolderName) ? BaseKeys() : BaseKeys().OpenSubKey(regFolderName);
            if (regKey == null && regFolderName == "LocalServer")
            {
                regKey = BaseKeys();
            }
            return regKey;
        }

        /// <summary>
        /// Unlike OpenKeys, this creates the named subkey when it is missing and returns it
        /// writable, so UpdateOrAddConfig always has a key to write to; an empty name targets the
        /// base key.
        /// </summary>
        private static RegistryKey SetKeys(string regFolderName)
        {
            return string.IsNullOrEmpty(regFolderName) ? BaseKeys() : BaseKeys().CreateSubKey(regFolderName, RegistryKeyPermissionCheck.ReadWriteSubTree);
        }

        /// <summary>
        /// With no subkeys the result is a single empty string, which OpenKeys and RemoveConfig
        /// treat as the base key, so the returned array is never empty.
        /// </summary>
        public static string[] CompanyRegistryFolders()
        {
            RegistryKey regKey = OpenKeys("");
            if (regKey == null || regKey.GetSubKeyNames().Count() == 0)
            {
                return new[] { "" };
            }
            return regKey.GetSubKeyNames().ToArray();
        }

        /// <summary>
        /// A missing value becomes an empty string, or the DefaultConfig value when withDefaults is
        /// true. A subkey that cannot be opened yields EmptyConfig, which is labelled LocalServer
        /// whatever name was requested.
        /// </summary>
        public static SQLConfig CreateSQLConfigFromRegistry(string regFolder, bool withDefaults = false)
        {
            var defaultConfig = DefaultConfig();
            RegistryKey regKey = OpenKeys(regFolder);
            if (regKey == null)
            {
                return EmptyConfig();
            }

            return new SQLConfig()
            {
                Display = string.IsNullOrEmpty(regFolder) ? "LocalServer" : regFolder,
                Server = (string)regKey.GetValue("SQLServer", withDefaults ? defaultConfig.Server : ""),
                Instance = (string)regKey.GetValue("Instance", withDefaults ? defaultConfig.Instance : ""),
                Database = (string)regKey.GetValue("Database", withDefaults ? defaultConfig.Database : ""),
                User = (string)regKey.GetValue("SQLUser", withDefaults ? defaultConfig.User : ""),
                Password = (string)regKey.GetValue("SQLPass", withDefaults ? defaultConfig.Password : ""),
                Endpoint = (string)regKey.GetValue("PortalEndpoint", withDefaults ? defaultConfig.Endpoint : "")
            };
        }

        /// <summary>
        /// All fields are empty and the label is LocalServer; returned when the requested subkey
        /// cannot be opened.
        /// </summary>
        private static SQLConfig EmptyConfig()
        {
            return new SQLConfig()
            {
                Display = "LocalServer",
                Server = "",
                Instance = "",
                Database = "",
                User = "",
                Password = "",
                Endpoint = ""
            };
        }

        /// <summary>
        /// Server is the local machine name, so the default DataSource is a named instance on this
        /// machine. Display and Status are left unset.
        /// </summary>
        private static SQLConfig DefaultConfig()
        {
            return new SQLConfig()
            {
                Server = Environment.MachineName,
                Instance = "DORMETROSYSTEMS",
                Database = "PelriNorPro",
                User = "sa",
                Password = "<default-sql-password>",
                Endpoint = "https://api.portal-one.example"
            };
        }

        /// <summary>
        /// Fills empty fields of the passed config in place, so the caller's object keeps the
        /// defaults afterwards. Endpoint is left untouched. Example: Server "SRV1" and Instance ""
        /// give DataSource "SRV1\DORMETROSYSTEMS".
        /// </summary>
        public static SqlConnectionStringBuilder SqlConnectionStringFromConfig(this SQLConfig config)
        {
            var defaultConfig = DefaultConfig();
            if (string.IsNullOrEmpty(config.Server))
            {
                config.Server = defaultConfig.Server;
            }
            if (string.IsNullOrEmpty(config.Instance))
            {
                config.Instance = defaultConfig.Instance;
            }
            if (string.IsNullOrEmpty(config.Database))
            {
                config.Database = defaultConfig.Database;
            }
            if (string.IsNullOrEmpty(config.User))
            {
                config.User = defaultConfig.User;
            }
            if (string.IsNullOrEmpty(config.Password))
            {
                config.Password = defaultConfig.Password;
            }
            // Instance can no longer be empty at this point, so DataSource always has the form
            // Server\Instance.
            return new SqlConnectionStringBuilder()
            {
                DataSource = $"{config.Server}\\{config.Instance}",
                InitialCatalog = config.Database,
                UserID = config.User,
                Password = config.Password
            };
        }

        /// <summary>
        /// Returns null both when the key cannot be opened and when PortalEndpoint is absent,
        /// whereas CreateSQLConfigFromRegistry gives an empty string or the default. A caller can
        /// therefore tell a configured endpoint from none.
        /// </summary>
        public static string CheckPortalEndpoingFromRegistry(string regFolderName)
        {
            RegistryKey oSettingKey = OpenKeys(regFolderName);
            if (oSettingKey == null)
                return null;

            var endPoint = oSettingKey.GetValue("PortalEndpoint", null);
            return (string)endPoint;
        }



        /// <summary>
        /// Unlike the other getters, a key that cannot be opened throws instead of returning a
        /// fallback. A missing Portal2Endpoint value yields the built-in address.
        /// </summary>
        public static string GetPortal2EndPoint(string regFolderName)
        {
            RegistryKey oSettingKey = OpenKeys(regFolderName);
            if (oSettingKey == null)
            {
                throw new Exception("Could not get register keys.");
            }

            var endPoint = oSettingKey.GetValue("Portal2Endpoint", "https://api.portal-two.example");
            return (string)endPoint;
        }


        /// <summary>
        /// Convert.ToBoolean handles a stored number, where any nonzero value means true, or a
        /// string such as "True" or "false". A missing value or key gives false.
        /// </summary>
        public static bool IXTEVEXDebuggingEnabled(string regFolderName)
        {
            RegistryKey oSettingKey = OpenKeys(regFolderName);
            if (oSettingKey == null)
                return false;

            var debuggingEnabled = oSettingKey.GetValue("IXTEVEXDebuggingEnabled", false);
            return Convert.ToBoolean(debuggingEnabled);
        }

        /// <summary>
        /// Same lookup as IXTEVEXDebuggingEnabled, but it reads the IXTEVEXGetAllPaymentSchedules
        /// value, whose name differs from the method name.
        /// </summary>
        public static bool GetAllAPXRecurringPaymentSchedules(string regFolderName)
        {
            RegistryKey oSettingKey = OpenKeys(regFolderName);
            if (oSettingKey == null)
                return false;

            var getAllSchedules = oSettingKey.GetValue("IXTEVEXGetAllPaymentSchedules", false);
            return Convert.ToBoolean(getAllSchedules);
        }

        /// <summary>
        /// Modify an existing or create a new Data Source (server name and instance).
        /// </summary>
        public static void UpdateOrAddConfig(SQLConfig sql)
        {
            // Display picks the target: empty means the base key, otherwise a subkey created if
            // missing. Each field is written when set and deleted when empty, so saving an empty
            // field clears a stored one. DeleteValue with false ignores a value that is already
            // absent.
            RegistryKey baseKey = SetKeys(sql.Display);
            if (!string.IsNullOrEmpty(sql.Server))
            {
                baseKey.SetValue("SQLServer", sql.Server);
            }
            else
            {
                baseKey.DeleteValue("SQLServer", false);
            }
            if (!string.IsNullOrEmpty(sql.Instance))
            {
                baseKey.SetValue("Instance", sql.Instance);
            }
            else
            {
                baseKey.DeleteValue("Instance", false);
            }
            if (!string.IsNullOrEmpty(sql.Database))
            {
                baseKey.SetValue("Database", sql.Database);
            }
            else
            {
                baseKey.DeleteValue("Database", false);
            }
            if (!string.IsNullOrEmpty(sql.User))
            {
                baseKey.SetValue("SQLUser", sql.User);
            }
            else
            {
                baseKey.DeleteValue("SQLUser", false);
            }
            // The password is also deleted when it is blank or whitespace or equals the built-in
            // default, so the default is never stored; SqlConnectionStringFromConfig supplies it
            // again when it fills empty fields.
            if (!string.IsNullOrWhiteSpace(sql.Password) && sql.Password != "<default-sql-password>")
            {
                baseKey.SetValue("SQLPass", sql.Password);
            }
            else
            {
                baseKey.DeleteValue("SQLPass", false);
            }
            if (!string.IsNullOrEmpty(sql.Endpoint))
            {
                baseKey.SetValue("PortalEndpoint", sql.Endpoint);
            }
            else
            {
                baseKey.DeleteValue("PortalEndpoint", false);
            }
        }

        /// <summary>
        /// Remove a Data Source.
        /// </summary>
        /// <param name="FolderName">Registry Folder Name</param>
        public static void RemoveConfig(string FolderName)
        {
            RegistryKey baseKey = null;
            // Clears the six data-source values. A named subkey is then removed once it has no
            // values left, so a stored feature switch keeps it alive. The base key itself is never
            // deleted.
            if (string.IsNullOrEmpty(FolderName))
            {
                baseKey = BaseKeys();
            }
            else
            {
                // Opened with write access, unlike OpenKeys, because values are deleted. A missing
                // subkey gives null and the method then does nothing.
                baseKey = BaseKeys().OpenSubKey(FolderName, true);
            }

            if (baseKey == null)
            {
                return;
            }

            baseKey.DeleteValue("SQLServer", false);
            baseKey.DeleteValue("Instance", false);
            baseKey.DeleteValue("Database", false);
            baseKey.DeleteValue("SQLUser", false);
            baseKey.DeleteValue("SQLPass", false);
            baseKey.DeleteValue("PortalEndpoint", false);

            if (baseKey.GetValueNames().Length == 0 && !string.IsNullOrEmpty(FolderName))
            {
                BaseKeys().DeleteSubKeyTree(FolderName, false);
            }
        }

        /// <summary>
        /// Remove every Data Source. Begin from scratch with new Data Sources.
        /// </summary>
        /// <param name="configs">A list of config values.</param>
        public static void OverwriteConfigurations(List<SQLConfig> configs)
        {
            // delete all old data source registries
            foreach (string subFolder in RegistryHelper.CompanyRegistryFolders())
            {
                // When there are no subkeys this loop receives a lone empty string, so the base
                // key's values are cleared instead.
                RegistryHelper.RemoveConfig(subFolder);
            }

            // write the new company data sources in registry
            foreach (var config in configs)
            {
                // Writing starts only after every removal, so a config whose Display matches an
                // old folder recreates that folder from scratch.
                RegistryHelper.UpdateOrAddConfig(config);
            }
        }

        /// <summary>
        /// Get the data source config values.
        /// </summary>
        public static string GetConfigValues(string regFolder)
        {
            string configData = string.Empty;

            RegistryKey regKey = OpenKeys(regFolder);
            var defaultConfig = DefaultConfig();

            // get keys value
            if (regKey != null)
            {
                // Unlike CreateSQLConfigFromRegistry, missing values show the defaults here and
                // the password is left out. The key's name includes its hive, which shows whether
                // BaseKeys fell back to CurrentUser. If the key cannot be opened the result stays
                // empty.
                configData = $"Keys Location: {regKey}\r\n";
                configData += "Display = " + (string.IsNullOrEmpty(regFolder) ? "LocalServer" : regFolder) + "\r\n";
                configData += "Server = " + (string)regKey.GetValue("SQLServer", defaultConfig.Server) + "\r\n";
                configData += "Instance = " + (string)regKey.GetValue("Instance", defaultConfig.Instance) + "\r\n";
                configData += "Database = " + (string)regKey.GetValue("Database", defaultConfig.Database) + "\r\n";
                configData += "User = " + (string)regKey.GetValue("SQLUser", defaultConfig.User) + "\r\n";
                configData += "Portal 1 Endpoint = " + (string)regKey.GetValue("PortalEndpoint", defaultConfig.Endpoint) + "\r\n";
                configData += $"IXTEVEX Debugging Enabled = {Convert.ToBoolean(regKey.GetValue("IXTEVEXDebuggingEnabled", false))}\r\n";
                configData += $"Portal 2 Endpoint = " + (string)regKey.GetValue("Portal2Endpoint", "https://api.portal-two.example");
            }

            return configData;
        }
    }
}
