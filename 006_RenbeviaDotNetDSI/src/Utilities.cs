using System;
using System.Reflection;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Provides utilities for common reoccuring functionality.
    /// </summary>
    public static class Utilities
    {
        //------------------------------------------------------------------
        // registry key fields
        //------------------------------------------------------------------
        #region registry key fields

        private static string s_BrandedRegistryKey;
        /// <summary>
        /// These keys stay null until SetConfigurationBranding runs; if they are still
        /// unset, GetDriverRegistryValue builds them from the current branding.
        /// </summary>
        private static string s_BrandedRegistryKey32;
        private static string s_BrandedServerRegistryKey;
        private static string s_BrandedServerRegistryKey32;

        #endregion

        //------------------------------------------------------------------
        // static fields
        //------------------------------------------------------------------
        #region static fields

        private static string s_Branding = "Renbevia";

        /// <summary>
        /// Once set to true by SetIsServer, this is never reset, so registry lookups use the Server
        /// keys for the rest of the process.
        /// </summary>
        private static bool s_IsServer = false;

        #endregion

        //------------------------------------------------------------------
        // Static Methods
        //------------------------------------------------------------------
        #region Static Methods
        /// <summary>
        /// Copies the contents of the cell bytes starting from the offset to a cell buffer, per cell offset
        /// and cell buffer length specifications.
        /// 
        /// This assumes C types are mapped to .NET types in this fashion:
        /// 
        /// SQL_C_BINARY -> byte[]
        /// </summary>
        /// <param name="cellBytes">The source column data to retrieve data from.</param>
        /// <param name="offset">The offset to start reading from in cellBuffer.</param>
        /// <param name="maxSize">The size of the cell buffer to copy to.</param>
        /// <param name="out_data">Out parameter containing the new value of targetValue.</param>
        /// <returns>Whether there is more data to copy (i.e. whether or not data was truncated).</returns>
        public static bool OutputBinary(byte[] cellBytes, long offset, long maxSize, out object out_data)
        {
            if (cellBytes == null)
            {
                out_data = null;
                return false;
            }

            // Offset is assumed to be within 0..Length; a larger offset makes this negative and
            // the array allocation throws.
            long remainingLenInBytes = cellBytes.Length - offset;
            bool isTruncated = false;
            byte[] newTargetValue;
            // A maxSize of -1 means no buffer limit, so all remaining bytes are returned.
            if (-1 == maxSize || remainingLenInBytes <= maxSize)
            {
                newTargetValue = new byte[remainingLenInBytes];
                Array.Copy(cellBytes, offset, newTargetValue, 0, remainingLenInBytes);
                isTruncated = false;
            }
            else
            {
                // Per the spec, remaining data bytes must be truncated to fit the buffer byte length.
                newTargetValue = new byte[maxSize];
                Array.Copy(cellBytes, offset, newTargetValue, 0, maxSize);
                isTruncated = true;
            }

            out_data = newTargetValue;
            return isTruncated;
        }

        /// <summary>
        /// Copies the contents of the cell string starting from the offset to a cell buffer, per cell offset
        /// and cell buffer length specifications.
        /// 
        /// This assumes C types are mapped to .NET types in this fashion:
        /// 
        /// SQL_C_CHAR -> String
        /// </summary>
        /// <param name="cellString">The source column data to retrieve data from.</param>
        /// <param name="offset">The offset to start reading from in targetValue.</param>
        /// <param name="maxSize">The size of the cell buffer to copy to.</param>
        /// <param name="out_data">Out parameter containing the new value of targetValue.</param>
        /// <returns>Whether there is more data to copy (i.e. whether or not data was truncated).</returns>
        public static bool OutputChar(string cellString, long offset, long maxSize, out object out_data)
        {
            if (cellString == null)
            {
                out_data = null;
                return false;
            }

            // Every character in a ushort[] is 2 bytes, so multiply length by 2
            long remainingLenInBytes = 2L * cellString.Length - offset;
            // An odd byte offset rounds down to the previous whole char.
            int memcpyLenInChars = (int)(offset / 2);
            bool isTruncated = false;
            string newTargetValue;
            if (-1 == maxSize || remainingLenInBytes <= maxSize)
            {
                newTargetValue = (memcpyLenInChars == 0) ? cellString : cellString.Substring(memcpyLenInChars);
                isTruncated = false;
            }
            else
            {
                // Per the spec, remaining data bytes must be truncated to fit the buffer byte length.
                int memcpyLenInCharsToMax = (int)Math.Min(maxSize / 2, cellString.Length - memcpyLenInChars);
                newTargetValue = cellString.Substring(memcpyLenInChars, memcpyLenInCharsToMax);
                isTruncated = true;
            }

            out_data = newTargetValue;
            return isTruncated;
        }

        /// <summary>
        /// Gets the file name of the main module of the current process.
        /// </summary>
        public static string GetApplicationName()
        {
            // MainModule can throw for processes whose modules cannot be accessed.
            return System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName;
        }

        /// <summary>
        /// Checks <paramref name="value"/> for null, and throws System.ArgumentNullException if it is null. The exception will also
        /// contain the source of where <paramref name="value"/> was instantiated.
        /// </summary>
        /// <param name="value">The value to check for null.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when the provided value is null.</exception>
        public static void NullCheck(object value)
        {
            if (null == value)
            {
                // The numeric prefix of the resource is dropped and the calling method's type and
                // name are appended to the text.
                string strMessage = ExceptionBuilder.ExtractMessage(Properties.Resources.INVALID_NULL_ARGUMENT).Value;
                MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();
                strMessage += Method.DeclaringType + "." + Method.Name;
                // This overload has no parameter name, so "unknown" is reported as the argument
                // name.
                throw new System.ArgumentNullException("unknown", strMessage);
            }
        }

        /// <summary>
        /// Checks <paramref name="value"/> for null, and throws System.ArgumentNullException if it is null. The exception will also
        /// contain the source of where <paramref name="value"/> was instantiated.
        /// </summary>
        /// <param name="paramName">Name of the variable that is being null checked.</param>
        /// <param name="value">The value to check for null.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when the provided value is null.</exception>
        public static void NullCheck(string paramName, object value)
        {
            if (null == value)
            {
                string strMessage = ExceptionBuilder.ExtractMessage(Properties.Resources.INVALID_NULL_ARGUMENT).Value;
                MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();
                strMessage += Method.DeclaringType + "." + Method.Name;
                throw new System.ArgumentNullException(paramName, strMessage);
            }
        }

        /// <summary>
        /// Gets the value corresponding to the given key from the driver registry.
        /// </summary>
        /// <param name="keyName">The key to look for.</param>
        /// <returns>The value corresponding to the given key.</returns>
        public static object GetDriverRegistryValue(string keyName)
        {
            NullCheck("keyName", keyName);
            if (null == s_BrandedRegistryKey)
            {
                SetConfigurationBranding(s_Branding);
            }

            // On 64-bit machines, we need to look in both the 64-bit and 32-bit branches
            object value = null;
            Microsoft.Win32.RegistryKey registryKey = null;
            // The process-wide server flag decides between the Driver and Server branches.
            if (!s_IsServer)
            {
                // First check for the 64-bit path and second check for the 32-bit path
                registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(s_BrandedRegistryKey);
                if (registryKey == null)
                {
                    registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(s_BrandedRegistryKey32);
                }
            }
            else
            {
                // First check for the 64-bit path and second check for the 32-bit path
                registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(s_BrandedServerRegistryKey);
                if (registryKey == null)
                {
                    registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(s_BrandedServerRegistryKey32);
                }
            }
            if (registryKey != null)
            {
                value = registryKey.GetValue(keyName);
            }
            return value;
        }

        /// <summary>
        /// Sets which driver registry branding to look for when fetching driver configurations.
        /// </summary>
        /// <param name="branding">The string corresponding to the beginning of the registry
        /// key to look for. This allows us to have branded registry keys.</param>
        public static void SetConfigurationBranding(string branding)
        {
            Utilities.NullCheck("branding", branding);
            s_Branding = branding;
            // Every path is rebuilt on each call so all four keys follow the current branding.
            s_BrandedRegistryKey32 = "Software\\Wow6432Node\\" + s_Branding + "\\Driver";
            s_BrandedRegistryKey = "Software\\" + s_Branding + "\\Driver";
            s_BrandedServerRegistryKey32 = "Software\\Wow6432Node\\" + s_Branding + "\\Server";
            s_BrandedServerRegistryKey = "Software\\" + s_Branding + "\\Server";
        }

        /// <summary>
        /// Sets this driver instance as a server.
        /// </summary>
        public static void SetIsServer()
        {
            s_IsServer = true;
        }

        /// <summary>
        /// Gets the registry driver branding that is currently in use.
        /// </summary>
        /// <returns>The registry key string that is currently being used.</returns>
        public static string GetConfigurationBranding()
        {
            return Utilities.s_Branding;
        }

        /// <summary>
        /// Parses a given string for a boolean value.The string will
        /// be trimmed and made lowercase before processing the value.
        /// If the value is "t", "true", "1", "yes", or "y", then the
        /// function returns true. Otherwise it returns false.
        /// </summary>
        /// <param name="value">The string to parse.</param>
        /// <returns>The value corresponding to the parsed string.</returns>
        /// <exception cref="System.ArgumentNullException">Thrown when value is null.</exception>
        public static bool ParseBool(string value)
        {
            NullCheck("value", value);

            string trimmedLowercaseValue =
                    value.Trim().ToLowerInvariant();

            if (trimmedLowercaseValue == "t"    // t
                || trimmedLowercaseValue == "true"     // true
                || trimmedLowercaseValue == "1"        // 1
                || trimmedLowercaseValue == "yes"    // yes
                || trimmedLowercaseValue == "y")     // y
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Converts a unix time stamp to a C#.NET DateTime.
        /// </summary>
        /// <param name="seconds">The number of seconds representing a unix timestamp.</param>
        /// <returns>A converted DateTime.</returns>
        public static DateTime UnixTimestampToDateTime(uint seconds)
        {
            // The epoch is built with DateTimeKind.Unspecified, which ToLocalTime treats as UTC,
            // so the result is in local time.
            DateTime date = new DateTime(1970, 1, 1);
            date = date.AddSeconds(seconds);
            return date.ToLocalTime();
        }
        #endregion
    }
}
