using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// A helper class to easily set and get common properties.
    /// </summary>
    public static class PropertyUtilities
    {
        /// <summary>
        /// Verifies that the attribute being set and the default attribute get value match.
        ///
        /// <typeparam name="KeyT">The key type used in the attribute map.</typeparam>
        /// <typeparam name="MapT">The unordered_map type used in the function.</typeparam>
        /// <param name="key">The attribute being checked.</param>
        /// <param name="value">The value of the attribute being checked.</param>
        /// <param name="map">The unordered_map containing the attribute keys and their respective values.</param>
        /// </summary>
        [System.Diagnostics.Conditional("DEBUG")]
        public static void CheckAttributeType<KeyT, MapT>(KeyT key, Object value, MapT map) where MapT : IDictionary<KeyT, Object>
        {
            // Only compares runtime types when both stored and new values are non-null; a key not
            // in the map passes. The call is removed unless DEBUG is defined.
            if ((map.ContainsKey(key) && (map[key] != null) && (value != null) && (value.GetType() != map[key].GetType())))
            {
                throw ExceptionBuilder.CreateException(Properties.Resources.INCORRECT_PROPERTY_ATTRIBUTE_TYPE,
                                                       key.ToString(), map[key].GetType().ToString(),
                                                       value.GetType().ToString());
            }
        }

        /// <summary>
        /// Checks to see if catalog fields are properly populated.
        /// <see cref="HasSchemaSupport(IConnection)"/>
        /// </summary>
        /// <param name="connection">The connection to check against.</param>
        /// <returns>True, if all required catalog fields are populated; False otherwise.</returns>
        public static bool HasCatalogSupport(IConnection connection)
        {
            Utilities.NullCheck("connection", connection);

            try
            {
                // First check DSI_CONN_CATALOG_NAME.
                var name = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_NAME) as String;
                // The catalog name is read as a string; any non-empty value counts, including "N".
                if (string.IsNullOrEmpty(name))
                {
                    return false;
                }
                // Second check DSI_CONN_CATALOG_TERM.
                object term = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_TERM);
                if (String.IsNullOrEmpty(term as String))
                {
                    return false;
                }
                // Last check DSI_CONN_CATALOG_USAGE.
                object usage = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_USAGE);
                // Unboxing throws if usage is not a uint; the catch turns that into false.
                return 0 != (uint)usage;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Checks to see if schema fields are properly populated.
        /// <see cref="HasCatalogSupport(IConnection)"/>
        /// </summary>
        /// <param name="connection">The connection to check against.</param>
        /// <returns>True, if all required schema fields are populated; False otherwise.</returns>
        public static bool HasSchemaSupport(IConnection connection)
        {
            Utilities.NullCheck("connection", connection);

            try
            {
                // First check DSI_CONN_SCHEMA_TERM.
                Object term = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_SCHEMA_TERM);
                if (String.IsNullOrEmpty(term as String))
                {
                    return false;
                }
                // Second check DSI_CONN_SCHEMA_USAGE.
                Object usage = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_SCHEMA_USAGE);
                return 0 != (uint)usage;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Checks to see if stored procedure fields are properly populated.
        /// </summary>
        /// <param name="connection">The connection to check against.</param>
        /// <returns>True, if all required schema fields are populated; False otherwise.</returns>
        public static bool HasStoredProcedureSupport(IConnection connection)
        {
            Utilities.NullCheck("connection", connection);

            try
            {
                // First check DSI_CONN_PROCEDURE_TERM.
                Object term = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_PROCEDURE_TERM);
                if (String.IsNullOrEmpty(term as String))
                {
                    return false;
                }
                // Second check DSI_CONN_PROCEDURES.
                Object procedures = connection.GetProperty(ConnectionPropertyKey.DSI_CONN_PROCEDURES);
                // Exact, case-sensitive comparison against "Y"; a null value gives false.
                return "Y" == (string)procedures;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Enables or disables catalog support in a connection.
        /// </summary>
        /// <param name="connection">The connection to modify.</param>
        /// <param name="isEnabled">True, to enable catalog support; False, to disable.</param>
        public static void SetCatalogSupport(IConnection connection, bool isEnabled)
        {
            Utilities.NullCheck("connection", connection);

            if (isEnabled)
            {
                // Enable catalog support
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_NAME, "Y");
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_TERM, "catalog");
                // Usage 31 with uint type, matching the unboxing in HasCatalogSupport.
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_USAGE,
                    31U);
            }
            else
            {
                // Disable catalog support
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_NAME, "N");
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_TERM, "");
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_CATALOG_USAGE,
                    0U);
            }
        }

        /// <summary>
        /// Enables or disables read-only support in a connection.
        /// </summary>
        /// <param name="connection">The connection to modify.</param>
        /// <param name="isReadOnly">True, to enable read-only access; False, to disable.</param>
        public static void SetReadOnly(IConnection connection, bool isReadOnly)
        {
            Utilities.NullCheck("connection", connection);

            if (isReadOnly)
            {
                // Access mode 1 is the value IsReadOnly checks; the value must stay a uint for
                // that check.
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_ACCESS_MODE,
                    1U);
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_DATA_SOURCE_READ_ONLY, "Y");
            }
            else
            {
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_ACCESS_MODE,
                    0U);
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_DATA_SOURCE_READ_ONLY, "N");
            }
        }

        /// <summary>
        /// Checks to see if read-only access is enabled in a connection.
        /// </summary>
        /// <param name="connection">The connection to check against.</param>
        /// <returns>True, if read-only operations in the data source are supported.</returns>
        public static bool IsReadOnly(IConnection connection)
        {
            Utilities.NullCheck("connection", connection);

            // Check DSI_CONN_ACCESS_MODE and DSI_CONN_DATA_SOURCE_READ_ONLY.
            try
            {
                // Both properties must agree; access mode 1 with read-only "N" still reports
                // false.
                if (1U !=
                    (uint)
                    connection.GetProperty(
                        ConnectionPropertyKey.DSI_CONN_ACCESS_MODE))
                {
                    return false;
                }
                return "Y" ==
                       (string)
                       connection.GetProperty(
                           ConnectionPropertyKey.DSI_CONN_DATA_SOURCE_READ_ONLY);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Enables or disables schema support in a connection.
        /// </summary>
        /// <param name="connection">The connection to modify.</param>
        /// <param name="isEnabled">True, to enable schema support; False, to disable.</param>
        public static void SetSchemaSupport(IConnection connection, bool isEnabled)
        {
            Utilities.NullCheck("connection", connection);

            if (isEnabled)
            {
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_SCHEMA_TERM, "schema");
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_SCHEMA_USAGE,
                    31U);
                // Schema name length is stored as ushort, 256 when enabled and 0 when disabled.
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN,
                    (ushort)256);
            }
            else
            {
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_SCHEMA_TERM, "");
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_SCHEMA_USAGE,
                    0U);
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN, (ushort)0);
            }
        }

        /// <summary>
        /// Enables or disables stored procedure support in a connection.
        /// </summary>
        /// <param name="connection">The connection to modify.</param>
        /// <param name="isEnabled">True, to enable stored procedure support; False, to disable.</param>
        public static void SetStoredProcedureSupport(IConnection connection, bool isEnabled)
        {
            Utilities.NullCheck("connection", connection);

            if (isEnabled)
            {
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_PROCEDURE_TERM,
                    "procedure");
                // "Y" is what HasStoredProcedureSupport compares against, so the two must change
                // together.
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_PROCEDURES, "Y");
            }
            else
            {
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_PROCEDURE_TERM,
                    "");
                connection.SetProperty(ConnectionPropertyKey.DSI_CONN_PROCEDURES, "N");
            }
        }
    }
}
