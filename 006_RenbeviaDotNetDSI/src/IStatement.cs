using System;
using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// A statement object encapsulates all the resources required for executing a SQL statement
    /// </summary>
    public interface IStatement : IDisposable
    {
        /// <summary>
        /// Gets the Connection object
        /// </summary>
        IConnection Connection { get; }

        /// <summary>
        /// Gets or sets the Warning Listener
        /// </summary>
        IWarningListener WarningListener { get; set; }

        /// <summary>
        /// Creates a Data Engine for this statement.
        /// The caller will own the lifetime of the Data Engine
        /// </summary>
        /// <returns>A Data Engine object</returns>
        IDataEngine CreateDataEngine();

        /// <summary>
        /// Retrieves the value for the custom statement property specified
        /// </summary>
        /// <param name="key">Property key</param>
        /// <returns>The value for the specified property</returns>
        object GetCustomProperty(int key);

        /// <summary>
        /// Gets the PropertyType for a custom statement property
        /// </summary>
        /// <param name="key">Custom property key</param>
        /// <returns>The PropertyType of the custom statement property</returns>
        PropertyType GetCustomPropertyType(int key);

        /// <summary>
        /// Gets the value for the statement property specified
        /// </summary>
        /// <param name="key">Property key</param>
        object GetProperty(StatementPropertyKey key);

        /// <summary>
        /// Gets a value that is similar to the specified value for the given key.
        /// If the value is not supported, the next higher or next lower supported value is returned
        /// </summary>
        /// <param name="key">The statement property key</param>
        /// <param name="value">The value</param>
        /// <returns>A "similar" supported value</returns>
        object GetSimilarValue(StatementPropertyKey key, object value);

        /// <summary>
        /// Checks if the passed in key is a Custom property
        /// </summary>
        /// <param name="key">Key to check</param>
        /// <returns>True if key was a custom property</returns>
        bool IsCustomProperty(int key);

        /// <summary>
        /// Determines if the value is supported
        /// </summary>
        /// <param name="key">The statement property key</param>
        /// <param name="value">The value to check</param>
        /// <returns>True if the value is supported</returns>
        bool IsValueSupported(StatementPropertyKey key, object value);

        /// <summary>
        /// Notify the statement that the cursor name has changed.
        /// </summary>
        /// <param name="cursorName">The new cursor name</param>
        void NotifyCursorNameChange(string cursorName);

        /// <summary>
        /// Sets the value for the custom statement property specified
        /// </summary>
        /// <param name="key">Property key</param>
        /// <param name="value">Value to be set</param>
        void SetCustomProperty(int key, object value);

        /// <summary>
        /// Set the value of a statement property
        /// </summary>
        /// <param name="key">The statement property key</param>
        /// <param name="value">The value to set</param>
        void SetProperty(StatementPropertyKey key, object value);
    }
}
