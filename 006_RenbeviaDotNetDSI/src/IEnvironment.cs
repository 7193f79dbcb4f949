using System;
using Renbevia.DotNetDSI.Security;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// An environment is associated with zero or more connections.
    /// </summary>
    public interface IEnvironment : IDisposable
    {
        /// <summary>
        /// Gets the Driver associated with this environment
        /// </summary>
        IDriver Driver { get; }

        /// <summary>
        /// Gets/Sets the Warning Listener
        /// </summary>
        IWarningListener WarningListener { get; set; }

        /// <summary>
        /// Construct a connection object.
        /// </summary>
        /// <return>Connection object created</return>
        IConnection CreateConnection();

        /// <summary>
        /// Construct a connection object.
        /// </summary>
        /// <return>Connection object created</return>
        IConnection CreateConnection(ICredentials in_credentials);

        /// <summary>
        /// DSI implementation fetching a environment property value
        /// </summary>
        /// <param name="key">The state key of which to fetch the value for</param>
        /// <returns>The value for the given key</returns>
        object GetProperty(EnvironmentPropertyKey key);

        /// <summary>
        /// DSI implementation to assign a environment property value
        /// </summary>
        /// <param name="key">The state key of which to set the value for</param>
        /// <param name="value">The property value to set</param>
        void SetProperty(EnvironmentPropertyKey key, object value);
    }
}
