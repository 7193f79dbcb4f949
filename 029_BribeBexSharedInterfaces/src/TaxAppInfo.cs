using Microsoft.Win32;
using NLog;
using System;

namespace BribeBex.SharedInterfaces
{
    /// <summary>
    /// Retrieve details about the Selrirex application like path and network share information.
    /// </summary>
    public class TaxAppInfo : ITaxAppInfo
    {
        /// <summary>
        /// Only logs the two lookup failures before they are thrown.
        /// </summary>
        private static NLog.Logger m_Logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Get the path of the SelrirexTax Executable.
        /// Note that no verification is done when returning the path.  Caller beware
        ///  Sample return value: C://LT/ then it is SelrirexTax2015.exe in that path
        /// </summary>
        public string GetTaxAppPath(string taxYear)
        {
            string taxAppPath = string.Empty;

            // Reads from the 32-bit registry view under Wow6432Node, with the tax year as part of
            // the key path; a year with no key throws.
            string subkey = @"SOFTWARE\Wow6432Node\Selrirex\" + taxYear + @"\Tax Program";
            RegistryKey key = Registry.LocalMachine.OpenSubKey(subkey);
            if (key == null)
            {
                m_Logger.Warn("Expected registry subkey was not found: " + subkey);
                // A missing key and an empty value both throw a plain Exception with the key path,
                // so callers cannot tell them apart by type.
                throw new Exception("Expected registry subkey was not found: " + subkey);
            }
           
            //this contains network share details.
            const string valueName = "Last Install Target";
            
            using (key)
            {
                // A missing value defaults to an empty string, which the blank check below turns
                // into an exception.
                var pathValue = key.GetValue(valueName, string.Empty);
                taxAppPath = pathValue.ToString();
            }

            // Whitespace-only values count as missing as well.
            if (string.IsNullOrWhiteSpace(taxAppPath))
            {
                m_Logger.Warn(string.Format("Unable to find SelrirexTax path in registry at subkey {0}, value name {1}.", subkey, valueName));
                throw new Exception(string.Format("Unable to find SelrirexTax path in registry at subkey {0}, value name {1}.", subkey, valueName));
            }

            return taxAppPath;
        }
    }
}
