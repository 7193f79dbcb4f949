/*
 * Collects the helpers the scan driver uses: license setup for PDF processing, an append-only log
 * file in a per-user application-data folder, registry storage of the chosen scanner name, and
 * readable text for SDK error codes. The folder path is resolved once, creating the folder if
 * needed, and then cached in a static field that logging and log deletion both read. Logging, log
 * deletion and reading the saved scanner swallow their exceptions, so a failure there leaves the
 * result empty or does nothing instead of stopping a scan.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Apitron.Licensing;

namespace Canon
{
    /// <summary>
    /// Utilities for interacting with the Canon SDK and the system.
    /// </summary>
    public static class CanonUtility
    {
        /// <summary>
        /// Cache for the folder path; empty means not resolved yet, and the property fills it on
        /// first use.
        /// </summary>
        static string _OTAppDataDirectoryPath = string.Empty;

        /// <summary>
        /// Tells you whether the Apitron license has been set.
        /// </summary>
        public static bool apitronLicenseSet = false;

        /// <summary>
        /// Name of the subfolder under the roaming application-data folder that holds the log.
        /// </summary>
        const string _OTAppDirName = "PelriNor Professional";
        const string _apitronLicense = "YOUR_APITRON_LICENSE_KEY";
        const string _savedOTScannerKey = "CanonScanner";
        /// <summary>
        /// Subkey under HKEY_CURRENT_USER that GetSavedScanner reads and SaveScannerToRegistry
        /// creates or opens; the value name above is stored inside it.
        /// </summary>
        const string _OTSubKey = @"Software\Dormetro\SecAttr";

        /// <summary>
        /// Sets the Apitron Lcense for PDF processing.
        /// </summary>
        public static void SetApitronLicense()
        {
            License.SetLicense(_apitronLicense);
            // Records success only when the library reports the license state as valid; ScanIntoOT
            // calls this again on each scan until it is.
            apitronLicenseSet = License.LicenseState == LicenseState.Valid;
        }


        #region Directories and Logging

        /// <summary>
        /// Returns the subfolder, creating it when no child directory of the application-data
        /// folder has exactly that name.
        /// </summary>
        static DirectoryInfo GetOTAppDataDirectory()
        {
            DirectoryInfo retVal;
            DirectoryInfo appData = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));

            // Make sure that the PelriNor Pro folder exists. If it doesn't, create it.
            if (appData.GetDirectories().Where(Dir => Dir.Name == _OTAppDirName).Count() == 0)
            {
                retVal = appData.CreateSubdirectory(_OTAppDirName);
            } 
            else
            {
                // For an existing folder only a DirectoryInfo is built; nothing on disk changes.
                retVal = new DirectoryInfo(Path.Combine(appData.FullName, _OTAppDirName));
            }

            return retVal;
        }

        /// <summary>
        /// Returns the path to the app data directory.
        /// </summary>
        public static string GetOTAppDataDirectoryPath
        {
            get
            {
                // After the first call the cached string is returned without touching the disk, so
                // a folder deleted later is not recreated here.
                if (_OTAppDataDirectoryPath != string.Empty)
                {
                    return _OTAppDataDirectoryPath;
                } 
                else
                {
                    DirectoryInfo directory = GetOTAppDataDirectory();

                    _OTAppDataDirectoryPath = directory.FullName;
                    
                    return _OTAppDataDirectoryPath;
                }
            }
        }
          
        /// <summary>
        /// Writes message to log file so that we can troubleshoot later.
        /// </summary>
        /// <param name="loggedAction">The message that you want to log.</param>
        public static void WriteLogToAppData(string loggedAction) // Log actions taken so that we can troubleshoot later.
        {
            try
            {
                StreamWriter log;
                // Opens the log in append mode, creating it when missing; each call opens, writes
                // one line and closes. Any exception from resolving the folder or writing ends the
                // call silently, and that message is lost.
                log = File.AppendText(GetOTAppDataDirectoryPath + @"/ScanIntoVELVINIXLog.log");
                log.WriteLine(loggedAction);
                log.Close();
            }
            catch { } // We were unable to log an action. Don't do anything. 
        }
        #endregion

        /// <summary>
        /// Deletes logs from the AppData directory.
        /// </summary>
        public static void DeleteAppDataLog()
        {
            try
            {
                // Deletes the same log file that WriteLogToAppData appends to; any exception is
                // ignored.
                File.Delete(Path.Combine(GetOTAppDataDirectoryPath, "ScanIntoVELVINIXLog.log"));
            }
            catch {} // Do nothing, nothing is wrong.
            
        }

        #region Registry Wrangling
        /// <summary>
        /// Gets the previously selected Canon scanner.
        /// </summary>
        /// <returns>Name of the scanner</returns>
        public static string GetSavedScanner()
        {
            string retVal = string.Empty;

            try
            {
                // OpenSubKey opens the subkey read-only and yields null when it does not exist.
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(_OTSubKey))
                {
                    if (key != null)
                    {
                        // A missing value makes GetValue return null, so ToString throws and the
                        // catch leaves the result empty.
                        retVal = key.GetValue(_savedOTScannerKey).ToString();
                    }

                    key.Close();
                }
            }
            catch
            {
                // Do nothing.
            }

            // Empty when the key or value is missing or any exception occurs; ScanIntoOT treats
            // empty as no saved scanner.
            return retVal;
        }

        /// <summary>
        /// Saves the a Canon scanner to the registry.
        /// </summary>
        /// <param name="ScannerToSave">Name of the Canon scanner to save.</param>
        public static void SaveScannerToRegistry(string ScannerToSave)
        {
            // CreateSubKey opens the subkey for writing and creates it if absent; exceptions are
            // not caught here, so they reach ScanIntoOT, which also passes an empty string to
            // clear the saved scanner.
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(_OTSubKey))
            {
                if (key != null)
                {
                    key.SetValue(_savedOTScannerKey, ScannerToSave);
                    key.Close();
                }
            } 
        }
        #endregion

        #region Canon SDK Error Codes
        /// <summary>
        /// Matches Error Codes of Canon SDK to explainations that someone can understand.
        /// </summary>
        /// <param name="canonResult">Error Code returned by Canon</param>
        /// <returns>Returns error in language that is somewhat understandable</returns>
        public static string GetCanonErrorMessage(int canonResult)
        {
            // Maps a fixed set of SDK return codes to readable text; codes -5001 to -5004 are the
            // questions the scanner callback builds from its UI requests, and any other code gets
            // the unknown-code text.
            switch (canonResult)
            {
                case -4001:
                    return "CapturePerfect SDK is not initialized. Call CpAPIInitializeAPI to initialize CapturePerfect SDK.";
                case -4002:
                    return "A scanner not made by Canon Electronics is selected and CapturePerfect SDK cannot be used.";
                case -4003:
                    return "The scanner driver is not loaded.";
                case -4004:
                    return "API cannot be executed because a scan is in progress.";
                case -4005:
                    return "Cp3API.DLL window creation failed.";
                case -4006:
                    return "CapturePerfect is not installed. Install CapturePerfect.";
                case -4007:
                    return "CapturePerfect is not supporting CapturePerfect SDK. Install CapturePerfect supporting CapturePerfect SDK.";
                case -4008:
                    return "CapturePerfect is now in use for other processing. Terminate CapturePerfect and try again.";
                case -4009:
                    return "CapturePerfect SDK initialization failed. CapturePerfect cannot be activated.";
                case -4010:
                    return "CapturePerfect SDK initialization failed. The window of CapturePerfect cannot be found.";
                case -4011:
                    return "The process handle of CapturePerfect cannot be acquired.";
                case -4013:
                    return "Write into the CapturePerfect process failed.";
                case -4014:
                    return "The scan parameter is wrong.";
                case -4015:
                    return "Profile creation failed.";
                case -4018:
                    return "The file name is too long.";
                case -4019:
                    return "API cannot be executed because a profile is being created. Wait for the end of profile creation and try again.";
                case -4020:
                    return "API cannot be executed because scan parameters are being set or acquired. Wait for the end of scan parameter setting or acquisition and try again.";
                case -4021:
                    return "The message cannot be cast to CapturePerfect correctly.";
                case -4022:
                    return "The folder size is not large enough.";
                case -4024:
                    return "The scanner could not be found.";
                case -4025:
                    return "The driver name for the scanner could not be aquired.";
                case -4026:
                    return "The file path could not be found.";
                case -4100:
                    return "The ISIS driver is abnormal.";
                case -4401:
                    return "There is no more paper.";
                case -4426:
                    return "Paper jammed.";
                case -4429:
                    return "The cover is open.";
                case -4431:
                    return "An error occurred with the scanner hardware.";
                case -4500:
                    return "The memory space is not enough.";
                case -4505:
                    return "The file access failed.";
                case -4526:
                    return "The operation was cancelled.";
                case -4619:
                    return "Multifeed was detected.";
                case -4710:
                    return "Skew feed was detected.";
                case -5001:
                    return "No page was found. Set the paper and try again. Continue Scanning?";
                case -5002:
                    return "The folder capacity has been exceeded the specified size. Do you continue to scan?";
                case -5003:
                    return "Do you wish to overwrite the existing file?";
                case -5004:
                    return "An error occured, Do you wish to continue scanning?";
                default:
                    return "Uknown Error Code Encountered.";
            }
        }
        #endregion
    }
}
