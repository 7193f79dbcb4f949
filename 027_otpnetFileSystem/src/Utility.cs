using System;
using System.Linq;
using Microsoft.Win32;
using System.IO;
using System.Net;

namespace otpnetFileSystem
{
    /// <summary>
    /// OTP File Sender Logger
    /// </summary>
    public static class Utility
    {
        /// <summary>
        /// The registry base
        /// </summary>
        public static RegistryKey RegistryBase = Registry.CurrentUser;

        /// <summary>
        /// The error lock
        /// </summary>
        static object ErrorLock = new object();

        /// <summary>
        /// Errors the logged handler.
        /// </summary>
        /// <param name="Level">The level.</param>
        /// <param name="ErrorMessage">The error message.</param>
        public delegate void ErrorLoggedHandler(ErrorLevel Level, string ErrorMessage);

        /// <summary>
        /// Occurs when [error logged].
        /// </summary>
        public static event ErrorLoggedHandler ErrorLogged;

        /// <summary>
        /// Gets the file server host name. Will retrieve DNS Lookup to sqlconnectionstring via the domain or will get the value
        /// from the registry value otpFileServer
        /// </summary>
        /// <param name="sqlConnectionString">The SQL connection string.</param>
        /// <returns></returns>
        public static string GetFileServerHostName(string sqlConnectionString)
        {
            if (Utility.GetRegistryEntry("otpFileServer") == null)
            {
                return Dns.GetHostEntry(FileEncryption.GetDomainArray(sqlConnectionString)[0].ToString()).HostName;
            }
            else
            {
                return Utility.GetRegistryEntry("otpFileServer").ToString();
            }
        }

        /// <summary>
        /// Gets the file server host name.
        /// </summary>
        /// <param name="ServerIP">The server ip.</param>
        /// <returns></returns>
        public static string GetFileServerHostName(IPAddress ServerIP)
        {
            if (Utility.GetRegistryEntry("otpFileServer") == null)
            {
                return Dns.GetHostEntry(ServerIP).HostName;
            }
            else
            {
                return Utility.GetRegistryEntry("otpFileServer").ToString();
            }
        }

        /// <summary>
        /// Gets the server receive port.
        /// </summary>
        /// <value>
        /// The server receive port.
        /// </value>
        public static int ServerReceivePort
        {
            get
            {
                if(Utility.GetRegistryEntry("ServerReceivePort") == null)
                {
                    return 10178;
                }
                else
                {
                    return (int)Utility.GetRegistryEntry("ServerReceivePort");
                }
            }
        }
        /// <summary>
        /// Gets the server send port.
        /// </summary>
        /// <value>
        /// The server send port.
        /// </value>
        public static int ServerSendPort
        {
            get
            {
                if (Utility.GetRegistryEntry("ServerSendPort") == null)
                {
                    return 10179;
                }
                else
                {
                    return (int)Utility.GetRegistryEntry("ServerSendPort");
                }
            }
        }
        /// <summary>
        /// Gets the client receive port.
        /// </summary>
        /// <value>
        /// The client receive port.
        /// </value>
        public static int ClientReceivePort
        {
            get
            {
                return ServerSendPort;
            }
        }

        /// <summary>
        /// Gets the client send port.
        /// </summary>
        /// <value>
        /// The client send port.
        /// </value>
        public static int ClientSendPort
        {
            get
            {
                return ServerReceivePort;
            }
        }

        /// <summary>
        /// Gets the registry entry.
        /// </summary>
        /// <param name="valuename">The valuename.</param>
        /// <returns></returns>
        private static object GetRegistryEntry(string valuename)
        {
            object ret = null;
            try
            {
                RegistryKey key = RegistryBase.OpenSubKey("Software\\Dormetro\\SecAttr", false);
                if (key == null)
                {
                    string oldRegistry = "Could not find key in: " + RegistryBase.ToString();

                    RegistryBase = (RegistryBase == Registry.CurrentUser) ? Registry.LocalMachine : Registry.CurrentUser;
                    Log(oldRegistry + " Attempting to look in: " + RegistryBase.ToString(), ErrorLevel.Warning);
                    
                    key = RegistryBase.OpenSubKey("Software\\Dormetro\\SecAttr", false);
                }
                if (key != null)
                {
                    Log("Key found in: " + RegistryBase.ToString() + string.Format(" value({0})", key.GetValue(valuename, "")), ErrorLevel.Trivial);
                    ret = key.GetValue(valuename, null);
                    key.Close();
                }
                else
                {
                    Log("Could not find key in: " + RegistryBase.ToString(), ErrorLevel.Warning);
                    ret = null;
                }
            }
            catch (Exception ee)
            {
                LogError("Could not Access Registry", ee, ErrorLevel.Error);
            }
            return ret;
        }

        /// <summary>
        /// Gets the server destination folder.
        /// </summary>
        /// <param name="sqlConnectionString">The SQL connection string.</param>
        /// <returns></returns>
        /// <exception cref="Exception">Could not capture domain array, Please check sqlConnectionString</exception>
        public static string GetServerDestinationFolder(string sqlConnectionString)
        {
            string[] ary = FileEncryption.GetDomainArray(sqlConnectionString);
            if (ary.Count() < 3)
            {
                throw new Exception("Could not capture domain array, Please check sqlConnectionString");
                
            }

            string path = Path.Combine(RootDirectory(), ary[0] + "\\" + ary[1] + "\\" + ary[2]);

            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            return path;
        }

        /// <summary>
        /// Roots the directory.
        /// </summary>
        /// <returns></returns>
        private static string RootDirectory()
        {
            if (GetRegistryEntry("FileServerRootDirectory") != null)
            {
                return (string)Utility.GetRegistryEntry("FileServerRootDirectory");
            }
            else
            {
                return @"C:\OTPFileSystem\Files Received";
            }
        }

        /// <summary>
        /// Gets the message date.
        /// </summary>
        /// <param name="sqlConnectionString">The SQL connection string.</param>
        /// <param name="MessageID">The message identifier.</param>
        /// <returns></returns>
        public static DateTime GetMessageDate(string sqlConnectionString, int MessageID)
        {
            return (DateTime)DLookup(sqlConnectionString, "fldDateSent", "MessengerMessages", "fldMessageID = " + MessageID);
        }

        /// <summary>
        /// Mimics the VBA function DLookup.
        /// Returns a single value built from the given field, table and where clause.
        /// </summary>
        /// <param name="sqlConnectionString"></param>
        /// <param name="field"></param>
        /// <param name="table"></param>
        /// <param name="where"></param>
        /// <returns></returns>
        internal static object DLookup(string sqlConnectionString, string field,
                                    string table, string where)
        {
            object ret = null;

            System.Data.SqlClient.SqlConnection sqlConnection1 =
                 new System.Data.SqlClient.SqlConnection(sqlConnectionString);
            System.Data.SqlClient.SqlCommand cmd;

            sqlConnection1.Open();
            string qry = "";

            if (where != "")
            {
                qry = string.Format("SELECT {0} FROM {1} WHERE {2}", field, table, where);
            }
            else
            {
                qry = string.Format("SELECT {0} FROM {1}", field, table);
            }

            cmd = new System.Data.SqlClient.SqlCommand(qry, sqlConnection1);
            ret = cmd.ExecuteScalar();
            cmd.Dispose();
            sqlConnection1.Close(); sqlConnection1.Dispose();

            return ret;
        }

        /// <summary>
        /// Logs the specified error.
        /// </summary>
        /// <param name="s">The s.</param>
        /// <param name="level">The level.</param>
        public static void Log(string s, ErrorLevel level)
        {
            lock (ErrorLock)
            {
                string TS = "[otpnetFileSystem]" + DateTime.Now.ToString("[yyyy-MM-dd HH:mm:ss]  ") + s;

                Console.ForegroundColor = GetColor(level);
                Console.WriteLine(TS);

                Console.ForegroundColor = ConsoleColor.Gray;

                ErrorLoggedHandler handler = ErrorLogged;

                if (handler != null)
                {
                    handler(level, TS);
                }
            }
        }

        /// <summary>
        /// Logs the error.
        /// </summary>
        /// <param name="s">The s.</param>
        /// <param name="ex">The ex.</param>
        public static void LogError(string s, Exception ex, ErrorLevel level = ErrorLevel.Error)
        {
            string appender = "\r\n\r\n";
            Log(s + appender + ex.Message + appender + ex.StackTrace, level);
        }

        /// <summary>
        /// Gets the color.
        /// </summary>
        /// <param name="level">The level.</param>
        /// <returns></returns>
        private static ConsoleColor GetColor(ErrorLevel level)
        {
            switch (level)
            {
                case ErrorLevel.Trivial:
                    return ConsoleColor.Green;
                case ErrorLevel.Info:
                    return ConsoleColor.Gray;
                case ErrorLevel.Warning:
                    return ConsoleColor.Yellow;
                case ErrorLevel.Error:
                    return ConsoleColor.Red;
                default:
                    return ConsoleColor.Gray;
            }
        }

        public static int PasswordIterations = 256;
        
    }

    public enum ErrorLevel
    {
        Info = 0,
        Trivial = 1,
        Warning = 2,
        Error = 3
    }
}
