/*
 * Serves as the COM-creatable entry point behind ISelrirexAccess. Most factory methods write a
 * debug line and then ask the library accessor, captured once in the constructor, to build an
 * object from an assembly file name and a full class name, returning it as the requested
 * interface. The telemetry manager is instead constructed directly. CreateTPRegister also sets the
 * process-wide HTTPS protocol before creating its object. CanUseNewApis obtains a client data
 * access object on each call and forwards its two arguments to it.
 */
using System;
using BribeBex;
using BribeBex.LibAccess;
using BribeBex.Interfaces;
using System.Net;
using BribeBex.SharedInterfaces.Helpers.Logging;
using BribeBex.SharedInterfaces; 

namespace BribeBex.Access
{
    /// <summary>
    /// With ClassInterfaceType.None and ComDefaultInterface, COM clients see only the
    /// ISelrirexAccess members, and the ProgId lets script callers create the class by name.
    /// </summary>
    [System.Runtime.InteropServices.ProgId("BribeBex.Access.SelrirexAccess")]
    [System.Runtime.InteropServices.Guid("50E77414-BD76-4F14-AC12-2DB7BE5971D2")]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComDefaultInterface(typeof(ISelrirexAccess))]
    public class SelrirexAccess : ISelrirexAccess
    {        
        /// <summary>
        /// Static, so one logger serves every instance; each Debug call passes the message, then
        /// the method name, then the file name.
        /// </summary>
        private static ILogWrapper _logWrapper = new LogWrapper();

        /// <summary>
        /// These strings are passed unchanged to CreateInstance, so they must match the assembly
        /// file names and full type names exactly; a mismatch surfaces only when the factory method
        /// runs, not at compile time.
        /// </summary>
        private static readonly string COMCoreDllName = "BribeBex.Core.dll";
        private static readonly string DBFReaderClassName = "BribeBex.Core.CDBFReader";
        private static readonly string DBFWriterClassname = "BribeBex.Core.CDBFWriter";

        private static readonly string SharedCoreDllName = "BribeBex.SharedCore.dll";
        private static readonly string DbAccessInfoClassName = "BribeBex.SharedCore.DatabaseAccessInfo";
        private static readonly string TPRegClassName = "BribeBex.SharedCore.CTPRegistration";
        /// <summary>
        /// Although listed beside the shared-core names, these four classes are requested from
        /// COMCoreDllName by the methods below.
        /// </summary>
        private static readonly string ClientListClassName = "BribeBex.Core.CClientList";
        private static readonly string ClientClassName = "BribeBex.Core.CClient";
        private static readonly string DMSDataAccessClassName = "BribeBex.Core.DMSDataAccess";
        private static readonly string ClientDataAccessClassName = "BribeBex.Core.ClientDataAccess";

        private ILibAccess libAccess;

        /// <summary>
        /// COM activation needs this public parameterless constructor; the accessor read here is
        /// the one every factory method on this instance uses.
        /// </summary>
        public SelrirexAccess()
        {
            libAccess = LibAccessor.Instance;
        }

        public IDatabaseAccessInfo CreateDatabaseAccessInfo()
        {
            _logWrapper.Debug("CreateDatabaseAccessInfo",
                        "CreateDatabaseAccessInfo",
                        "SelrirexAccess.cs");
            // The generic argument sets the interface the result is returned as, while the
            // assembly and class name pair chooses what is created.
            return libAccess.CreateInstance<IDatabaseAccessInfo>(SharedCoreDllName,
                                                                 DbAccessInfoClassName);
        }

        public IDBFReader CreateDBFReader()
        {
            _logWrapper.Debug("CreateDBFReader",
                        "CreateDBFReader",
                        "SelrirexAccess.cs");
            return libAccess.CreateInstance<IDBFReader>(COMCoreDllName,
                                                        DBFReaderClassName);
        }

        public IDBFWriter CreateDBFWriter()
        {
            _logWrapper.Debug("CreateDBFWriter",
                           "CreateDBFWriter",
                           "SelrirexAccess.cs");   
            return libAccess.CreateInstance<IDBFWriter>(COMCoreDllName,
                                                        DBFWriterClassname); 
        }
  
        public ITPRegistration CreateTPRegister()
        {
            _logWrapper.Debug("CreateTPRegister",
                        "CreateTPRegister",
                        "SelrirexAccess.cs");

            try
            {
                // If following line is missing, it leads to an error with message "The request was aborted: Could not create SSL/TLS secure channel."
                
                _logWrapper.Debug(@"TLS version setting to 1.2",
                                "CreateTPRegister",
                                "SelrirexAccess.cs");
                // Assigning the property replaces the enabled protocol set rather than adding to
                // it, and the setting is process-wide, so it also governs later
                // ServicePointManager connections made elsewhere in the host.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                _logWrapper.Debug(@"TLS version set to to 1.2",
                                "CreateTPRegister",
                                "SelrirexAccess.cs");
            }
            catch(Exception ex)
            {
                // The failure is only logged; the method still goes on to create the registration
                // object.
                _logWrapper.Error("Exception while setting TLS version",
                                 ex,
                                 "CreateTPRegister",
                                 "SelrirexAccess.cs");
            }
            // Reached whether or not the protocol assignment above succeeded.
            return libAccess.CreateInstance<ITPRegistration>(SharedCoreDllName, TPRegClassName);
        }

        public ISDKTelemetryMgr CreateTelemetryMgr()
        {
            _logWrapper.Debug("CreateTelemetryMgr",
                        "CreateTelemetryMgr",
                        "SelrirexAccess.cs");
            // Built with new rather than through libAccess, so its type has to be reachable from
            // this assembly at compile time.
            return new CSDKTelemetryMgr();
        }

        public IClientList CreateClientList()
        {
            _logWrapper.Debug("CreateClientList",
                       "CreateClientList",
                       "SelrirexAccess.cs");
            return libAccess.CreateInstance<IClientList>(COMCoreDllName, ClientListClassName);
        }

        public IClient CreateClient()
        {
            _logWrapper.Debug("CreateClient",
                       "CreateClient",
                       "SelrirexAccess.cs");
            return libAccess.CreateInstance<IClient>(COMCoreDllName, ClientClassName);
        }

        public IDMSDataAccess CreateDMSDataAccess()
        {
            _logWrapper.Debug("CreateDMSDataAccess",
                       "CreateDMSDataAccess",
                       "SelrirexAccess.cs");
            return libAccess.CreateInstance<IDMSDataAccess>(COMCoreDllName,
                                                            DMSDataAccessClassName);
        }

        public bool CanUseNewApis(int taxYear,
                                   char taxModuleChar)
        {
            _logWrapper.Debug("CanUseNewApis",
                       "CanUseNewApis",
                       "SelrirexAccess.cs");
            // The object is held only for this call and not kept on the instance.
            IClientDataAccess clientDataAccess = libAccess.CreateInstance<IClientDataAccess>(COMCoreDllName,
                                                                                             ClientDataAccessClassName);

            // The answer comes entirely from the created object; the year and character are passed
            // through without checks or changes.
            return clientDataAccess.CanUseNewApis(taxYear,
                                                  taxModuleChar);
        }
    }
}
