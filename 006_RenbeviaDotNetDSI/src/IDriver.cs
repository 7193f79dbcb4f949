using System;
using Renbevia.DotNetDSI.Security;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Since this driver is instantiated in a Process, there is one DSIDriver object per instance of a driver.
    /// As such, the Driver object acts the Environment of any & all Application Environments under it. Thus,
    /// the driver property map serves the environment attributes lookup (unless overridden by the application
    /// environment property map). That is, when the AE does not set a specific attribute, the driver property map
    /// is queried for the value.
    /// This drives the lifetime of all driver resources. When the driver is closed, all Application Environments
    /// are immediately released as well.
    ///
    /// Only one instance of the driver is exposed to the ODBC layer; if multiple or replicate instances of the
    /// driver are required, it is the application’s responsibility to load a duplicate instance of the ODBC library.
    /// Consequently, the DSIDriver class is not designed to be thread-safe. As such, the class provides no guarantees
    /// of thread synchronization when accessing and modifying internal resources and state.
    /// </summary>
    public interface IDriver : IDisposable
    {
        /// <summary>
        /// Gets the Logger object
        /// </summary>
        ILogger Log { get; }

        /// <summary>
        /// Gets the Vendor Name
        /// </summary>
        string VendorName { get; }

        /// <summary>
        /// Construct an environment object.
        /// </summary>
        /// <return>Environment object created</return>
        IEnvironment CreateEnvironment();

        /// <summary>
        /// Factory Method for creating UtilityFactory
        /// </summary>
        /// <returns>UtilityFactory instance</returns>
        UtilityFactory CreateUtilityFactory();

        /// <summary>
        /// Fetches the DSIEventHandler
        /// </summary>
        /// <param name="eventID">The EventID to return for</param>
        /// <param name="arg">The event argument</param>
        /// <returns>The DSIEventHandler</returns>
        DSIEventHandler GetEventHandler(EventID eventID, object arg);

        /// <summary>
        /// Get the property value stored in the driver
        /// </summary>
        /// <param name="key">The driver property to look up</param>
        /// <returns>The value stored</returns>
        object GetProperty(DriverPropertyKey key);

        /// <summary>
        /// Creates the Credentials Factory for this driver.
        /// </summary>
        /// <returns>Credentials Factory</returns>
        ICredentialFactory CreateCredentialFactory();
    }
}
