/*
 * Shared helpers for the QuickBooks Online layer: appending text to a log file in a per-user
 * folder, turning an IdsException into readable text, and small string utilities.
 * PrepareExceptions is the path the controllers use: it collects one line per error entry,
 * swapping known error codes for friendlier text through CheckErrorCodes, writes that text and the
 * stack trace to the log through LogException and LogToFile, and returns the same text. The log
 * folder is looked up, and created if missing, on every write.
 */
using Intuit.Ipp.Exception;
using System;
using System.IO;
using System.Linq;
using System.Text;
using QuickBooksOnline.Helpers;

namespace QuickBooksOnline.Helpers
{
    public static class Utility
    {
        public static void LogToFile(string text)
        {
            // This call sits outside the try, so a failure finding or creating the folder reaches
            // the caller, while any failure opening or writing the file is swallowed below.
            string filePath = GetAppDataDir().FullName;

            try
            {
                System.IO.StreamWriter streamWriter = File.AppendText(filePath + "/QBOLog.log");
                streamWriter.WriteLine(text);
                streamWriter.Close();
            }
            catch { }
        }

        /// <summary>
        /// Returns the "PelriNor Professional\QBOLogging" folder under the roaming application
        /// data folder, creating each level that is missing.
        /// </summary>
        private static DirectoryInfo GetAppDataDir()
        {
            var appDataDir = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData));

            DirectoryInfo otpFolder;
            // The name is compared with == against the direct subfolders only, so the match is
            // exact and case-sensitive.
            if (appDataDir.GetDirectories().Where(dir => dir.Name == "PelriNor Professional").ToList().Count == 0)
            {
                otpFolder = appDataDir.CreateSubdirectory("PelriNor Professional");
            }
            else
            {
                otpFolder = new DirectoryInfo(appDataDir.FullName + @"\PelriNor Professional");
            }

            DirectoryInfo qboLogFolder;
            if (otpFolder.GetDirectories().Where(dir => dir.Name == "QBOLogging").ToList().Count == 0)
            {
                qboLogFolder = otpFolder.CreateSubdirectory("QBOLogging");
            }
            else
            {
                qboLogFolder = new DirectoryInfo(otpFolder.FullName + @"\QBOLogging");
            }

            return qboLogFolder;
        }

        public static string GetPathToLogFileFolder()
        {
            return GetAppDataDir().FullName;
        }

        /// <summary>
        /// The log entry is the area, then the message, then the stack trace, separated by blank
        /// lines.
        /// </summary>
        public static void LogException(string areaOfException, string exceptionMessage, string stackTrace)
        {
            LogToFile(areaOfException + "\n\nException Message: \n\n" + exceptionMessage + "\n\nSTACK TRACE: \n\n" + stackTrace);
        }
        public static string PrepareExceptions(string areaofException, IdsException exception)
        {
            StringBuilder messageBox = new StringBuilder();
            // When the exception carries a list of error entries, the text is built from those
            // alone and Message is not used.
            if (exception.InnerExceptions != null)
            {
                // The details are read from the inner exception when it is an IdsException that
                // carries them; otherwise they are read from the exception that was passed in.
                var details = (exception.InnerException as IdsException)?.InnerExceptions ?? exception.InnerExceptions;
                foreach (var ex in details.ToList())
                {
                    // Each entry gets exactly one line: the friendly text for a recognised code,
                    // else the entry's own Detail; two entries, one stale-object and one
                    // unrecognised, give the stale-object sentence followed by the second entry's
                    // Detail.
                    string text = CheckErrorCodes(ex.ErrorCode);

                    if (text != string.Empty)
                        messageBox.AppendLine(text);
                    else
                        messageBox.AppendLine(ex.Detail);
                }
            }
            else if (exception.Message != null)
            {
                messageBox.AppendLine(exception.Message);
                if (exception.InnerException != null)
                    messageBox.AppendLine(exception.InnerException.ToString());
            }

            // The log receives the same text the caller gets; if neither branch added anything, an
            // empty message is logged and returned.
            LogException(areaofException, messageBox.ToString(), exception.StackTrace);

            return messageBox.ToString();
        }

        /// <summary>
        /// Returns an empty string for any code outside the four handled cases, which
        /// PrepareExceptions takes as the signal to fall back to the entry's Detail.
        /// </summary>
        private static string CheckErrorCodes(string errorCode)
        {
            string text = string.Empty;

            // Convert.ToInt32 turns a null code into 0 and throws FormatException on non-numeric
            // text, and that exception escapes PrepareExceptions.
            switch ((ErrorCodes)Convert.ToInt32(errorCode))
            {
                case ErrorCodes.INVALID_CHARACTERS:
                    text = string.Format("Please remove any invalid characters from the item and try again.{0}{0}Invalid characters consist of  : (colon), \\t or \\n", Environment.NewLine);
                    break;

                case ErrorCodes.STALE_OBJECT:
                   text = "This item was updated in QuickBooks Online. Please import the item from QuickBooks Online and try again.";
                    break;
                case ErrorCodes.DELETED_OBJECT:
                   text = "There was an error in syncing to QuickBooks Online.\n\nThis could happen if the item you are trying to sync was previously deleted in QuickBooks Online.";
                    break;

                case ErrorCodes.INVALID_REFERENCE_ID:
                    text = "One or more items associated with this entity are not syncd to QuickBooks Online. (Invalid reference Id error)";
                    break;
            }

            return text;
        }

        #region Helpers

        /// <summary>
        /// Encrypts with the product's cipher; null or empty gives an empty string.
        /// </summary>
        public static string EncryptString(string value)
        {
            return string.IsNullOrEmpty(value) ? string.Empty : otCryptoProvider.otCipher.EncryptString(value);
        }

        /// <summary>
        /// Decrypts what EncryptString gave; null or empty gives an empty string.
        /// </summary>
        public static string DecryptString(string value)
        {
            return string.IsNullOrEmpty(value) ? string.Empty : otCryptoProvider.otCipher.DecryptString(value);
        }

        /// <summary>
        /// Truncates to at most length characters: ("abcdef", 3) gives "abc" and ("ab", 3) gives
        /// "ab"; a negative length makes Substring throw.
        /// </summary>
        public static string GetSubString(string value, int length)
        {
            if (string.IsNullOrEmpty(value))
                return string.Empty;

            return value.Substring(0, value.Length > length ? length : value.Length);
        }
        #endregion
    }
}
