using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// A connection is associated to one DSI Environment/Driver instance. It
    /// contains one connection to a data source.
    /// </summary>
    public interface IConnection : IDisposable
    {
        /// <summary>
        /// Gets the Data Source Name
        /// </summary>
        string DataSource { get; }

        /// <summary>
        /// Gets the Environment object this Connection belongs to
        /// </summary>
        IEnvironment Environment { get; }

        /// <summary>
        /// Gets the Connection Locale
        /// </summary>
        string Locale { get; }

        /// <summary>
        /// Gets the Logger object
        /// </summary>
        ILogger Log { get; }

        /// <summary>
        /// Gets/Sets the Warning Listener.
        /// </summary>
        IWarningListener WarningListener { get; set; }

        /// <summary>
        /// Gets the Transaction State Listener
        /// </summary>
        ITransactionStateListener TransactionStateListener { get; set; }

        /// <summary>
        /// Begin a transaction.
        /// Sets TransactionBegan = true.
        /// Other states are unchanged.
        /// </summary>
        void BeginTransaction();

        /// <summary>
        /// Commit the current transaction and begin a new one.
        /// Calls EndTransaction, then calls BeginTransaction.
        /// </summary>
        void Commit();

        /// <summary>
        /// Establish and configures a connection with a specific data source.
        /// </summary>
        /// <param name="requestSettings">A collection of all connection settings required</param>
        void Connect(Dictionary<string, object> requestSettings);

        /// <summary>
        /// Construct a statement object.
        /// </summary>
        /// <return>Statement object created</return>
        IStatement CreateStatement();

        /// <summary>
        /// Disconnects from the current data source
        /// </summary>
        void Disconnect();

        /// <summary>
        /// Retrieves the value for the custom connection property specified
        /// </summary>
        /// <param name="key">Property key</param>
        /// <returns>The value for the specified property</returns>
        object GetCustomProperty(int key);

        /// <summary>
        /// Gets the PropertyType for a custom connection property
        /// </summary>
        /// <param name="key">Custom property key</param>
        /// <returns>The PropertyType of the custom connection property</returns>
        PropertyType GetCustomPropertyType(int key);

        /// <summary>
        /// Get the value for the connection property specified
        /// </summary>
        /// <param name="key">The property to check</param>
        /// <returns>The value of the property</returns>
        object GetProperty(ConnectionPropertyKey key);

        /// <summary>
        /// Checks if the passed in key is a Custom property
        /// </summary>
        /// <param name="key">Key to check</param>
        /// <returns>True if key was a custom property</returns>
        bool IsCustomProperty(int key);

        /// <summary>
        /// Displays a dialog allowing the user to update the connection settings.
        /// </summary>
        /// <param name="connResponseMap">The map of connection settings that were answered by user</param>
        /// <param name="connectionSettings">A collection of updated connection settings.</param>
        /// <param name="parentWindow">The parent window handle to display the dialog</param>
        /// <param name="promptType">The type of dialog to display. Determines what properties will be asked (Required or All)</param>
        /// <return>If all of the settings in requestMap were answered</return>
        bool PromptDialog(Dictionary<string, ConnectionSetting> connResponseMap,
            Dictionary<string, object> connectionSettings, IWin32Window parentWindow,
            PromptType promptType);

        /// <summary>
        /// Reinitialize a connection and the associated client state to what it would have been right after it was created.
        /// </summary>
        void Reset();

        /// <summary>
        /// Rollback the current transaction and begin a new one.
        /// Calls EndTransaction, then calls BeginTransaction.
        /// </summary>
        void Rollback();

        /// <summary>
        /// Sets the value for the custom connection property specified
        /// </summary>
        /// <param name="key">Property key</param>
        /// <param name="value">Value to be set</param>
        void SetCustomProperty(int key, object value);

        /// <summary>
        /// Set the value for the connection property specified
        /// </summary>
        /// <param name="key">The property to change</param>
        /// <param name="value">The new value to set for the property</param>
        void SetProperty(ConnectionPropertyKey key, object value);

        /// <summary>
        /// Translates the given SQL text to the SQL syntax the data store can support
        /// </summary>
        /// <param name="sql">The SQL string to convert.</param>
        /// <returns>Translated string</returns>
        string ToNativeSQL(string sql);

        /// <summary>
        /// Updates the specified connection settings in the driver. The list of DSN properties will be saved.
        /// </summary>
        /// <param name="requestSettings">A collection of connection settings to update</param>
        /// <return>Collection of setting updated and their statuses</return>
        Dictionary<string, ConnectionSetting> UpdateConnectionSettings(Dictionary<string, object> requestSettings);
    }
}
