/*
 * Supplies the abstract base for a driver connection. It keeps a table of connection properties
 * keyed by ConnectionPropertyKey, holding capability flags, limits and bitmasks. The constructor
 * fills that table with defaults and Reset refills it. Derived classes supply connecting,
 * disconnecting, statement creation, setting negotiation and reset logic, and they can use
 * protected helpers that check and read the caller's settings map. By default, transactions and
 * driver-defined properties log an error and throw. The first read of Log on each instance also
 * bumps a counter shared by all connections.
 */
using Renbevia.DotNetDSI.Properties;
using System;
using System.Resources;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using System.Reflection;
using System.Collections;

namespace Renbevia.DotNetDSI
{
  /// <summary>
  /// Derived classes must implement CreateStatement, Connect, Disconnect, UpdateConnectionSettings
  /// and DoReset. Every other member has a default here that a derived class can override. The
  /// property table behind GetProperty and SetProperty is private. Derived code reaches it through
  /// those virtual methods, and through Reset, which rebuilds it from LoadDefaultProperties.
  /// </summary>
  public abstract class DSIConnection : IConnection, IDisposable
  {
    //-------------------------------------------------------------------------
    // Public Methods and Constructors To Satisfy IConnection
    //-------------------------------------------------------------------------
    #region IConnection members
    /// <summary>
    /// Creates an empty statement.
    /// </summary>
    /// <returns>
    /// An empty statement.
    /// </returns>
    public abstract IStatement CreateStatement();

    /// <summary>
    /// Connect to the given connection.
    /// </summary>
    /// <param name="requestSettings">
    /// The connection settings used to connect.
    /// </param>
    public abstract void Connect(Dictionary<string, object> requestSettings);

    /// <summary>
    /// Disconnect current connection.
    /// </summary>
    public abstract void Disconnect();

    /// <summary>
    /// Update connection settings returns a map of nonpersistent attributes that need to be
    /// updated by the DM, such as Host and Port.
    /// </summary>
    /// <param name="requestSettings">
    /// A map of settings specified by the user.
    /// </param>
    /// <returns>
    /// A map of connection settings that are non-persistent and should be kept in the DM such as Host, Port and ConnectionString.
    /// </returns>
    public abstract Dictionary<string, ConnectionSetting> UpdateConnectionSettings(Dictionary<string, object> requestSettings);

    /// <summary>
    /// Datasource used with this connection. This is the DBMS Name.
    /// </summary>
    public virtual string DataSource { get { return GetProperty(ConnectionPropertyKey.DSI_CONN_DBMS_NAME) as string; } }

    /// <summary>
    /// Environment this connection is created from.
    /// </summary>
    public IEnvironment Environment { get; private set; }

    /// <summary>
    /// Locale used to load libraries.
    /// </summary>
    public virtual string Locale
    {
      // The settings map is checked on every read, so a LOCALE entry added after construction is
      // picked up on the next access.
      get
      {
        object locale;
        // m_ConnectionSettings is never assigned in this class. A derived class must set it before
        // anything reads Locale, because TryGetValue is called on the field directly.
        if (m_ConnectionSettings.TryGetValue("LOCALE", out locale))
        {
          // The found value is stored in m_Locale, so it stays visible after the entry leaves the
          // settings map. For example, reading with LOCALE set to "en-US" caches "en-US". A later
          // read after LOCALE is removed still returns "en-US".
          m_Locale = locale.ToString();
        }
        // Returns null when no LOCALE entry has been seen since construction.
        return m_Locale;
      }
    }

    /// <summary>
    /// Used to log entries.
    /// </summary>
    public virtual ILogger Log
    {
      // Each read of Log passes through here, including the one made by the constructor, so the
      // counter side effect happens during construction.
      get
      {
        // The per-instance flag limits this instance to one increment. For example, two
        // connections that each read Log many times raise s_ConnectionNumber by exactly 2.
        if (false == m_hasIncrementedConnectionCounter)
        {
          // Interlocked keeps increments from separate connections on different threads from being
          // lost, since s_ConnectionNumber is shared by every instance.
          Interlocked.Increment(ref s_ConnectionNumber);
          m_hasIncrementedConnectionCounter = true;
        }

        // Returns whatever m_Logger holds. The constructor assigns it before its first read of
        // Log, so the logger is in place by the time entrance logging runs.
        return m_Logger;
      }
    }

    /// <summary>
    /// Listens for warning from the connection.
    /// </summary>
    public IWarningListener WarningListener { get; set; }

    /// <summary>
    /// Listens for transaction state changes in the connection.
    /// </summary>
    public ITransactionStateListener TransactionStateListener { get; set; }

    /// <summary>
    /// Start a transaction.
    /// </summary>
    public virtual void BeginTransaction()
    {
      // Entrance is logged before the error, so a log of an unsupported call shows both the
      // attempt and the failure.
      LogUtilities.LogFunctionEntrance(Log);

      // The same not-supported message is used by every default that refuses an operation here:
      // BeginTransaction, Commit, Rollback and the custom-property methods.
      string errMsg = Resources.FUNC_NOT_SUPPORTED;
      LogUtilities.LogError(Log, errMsg);
      // Always throws. A driver that supports transactions must override this method along with
      // Commit and Rollback.
      throw ExceptionBuilder.CreateException(errMsg);
    }

    /// <summary>
    /// Commits the current transaction.
    /// </summary>
    public virtual void Commit()
    {
      // Unless a derived class overrides it, Commit fails the same way BeginTransaction does, even
      // when no transaction was started.
      LogUtilities.LogFunctionEntrance(Log);

      string errMsg = Resources.FUNC_NOT_SUPPORTED;
      LogUtilities.LogError(Log, errMsg);
      throw ExceptionBuilder.CreateException(errMsg);
    }

    /// <summary>
    /// Disconnects if connected and frees the object's resources.
    /// </summary>
    public virtual void Dispose()
    {
      // Disconnect runs unconditionally, even if Connect never ran or Dispose already ran once.
      // The derived Disconnect decides what those repeat or early calls do.
      Disconnect();
    }

    /// <summary>
    /// Get the driver provided value of the connection property identified by key.
    /// </summary>
    /// <param name="key">
    /// The key that signifies the connection property.
    /// </param>
    /// <returns>
    /// The property associated with the key.
    /// </returns>
    public virtual object GetCustomProperty(int key)
    {
      // Driver-defined properties are keyed by plain integers, not ConnectionPropertyKey. With
      // IsCustomProperty returning false by default, callers have no key they should expect to
      // succeed here.
      LogUtilities.LogFunctionEntrance(Log, key);

      string errMsg = Resources.FUNC_NOT_SUPPORTED;
      LogUtilities.LogError(Log, errMsg);
      throw ExceptionBuilder.CreateException(errMsg);
    }

    /// <summary>
    /// Get type of the driver provided value of the connection property identified by key.
    /// </summary>
    /// <param name="key">
    /// The key that signifies the connection property.
    /// </param>
    /// <returns>
    /// The property type associated with the key.
    /// </returns>
    public virtual PropertyType GetCustomPropertyType(int key)
    {
      // Mirrors GetCustomProperty. A derived class that adds custom properties should override
      // both, plus SetCustomProperty and IsCustomProperty, so the four agree on which keys exist.
      LogUtilities.LogFunctionEntrance(Log, key);

      string errMsg = Resources.FUNC_NOT_SUPPORTED;
      LogUtilities.LogError(Log, errMsg);
      throw ExceptionBuilder.CreateException(errMsg);
    }

    /// <summary>
    /// Gets a connection property.
    /// </summary>
    /// <param name="key">
    /// The key that signifies a connection property.
    /// </param>
    /// <returns>
    /// The property associated with the key.
    /// </returns>
    public virtual object GetProperty(ConnectionPropertyKey key)
    {
      // The lookup uses the table's ConnectionPropertyKeyComparator.Default comparer. The table
      // holds the defaults plus anything written through SetProperty since the last Reset.
      LogUtilities.LogFunctionEntrance(Log, key);

      object propValue;
      // A key absent from the table is an error, not a null result. The formatted message names
      // the key, and it is logged before the exception is thrown.
      if (false == m_ConnectionProperties.TryGetValue(key, out propValue))
      {
        string errMsg = string.Format(Resources.CONN_PROP_NOT_FOUND, key);
        LogUtilities.LogError(Log, errMsg);
        throw ExceptionBuilder.CreateException(errMsg);
      }

      // A key that is present with a null value returns null without error.
      // DSI_CONN_PARAM_NAME_PATTERN is stored that way by default.
      return propValue;
    }

    /// <summary>
    /// Determines if the connection property key is a driver-defined property.
    /// </summary>
    /// <param name="key">
    /// The key that signifies the connection property.
    /// </param>
    /// <returns>
    /// True if the connection property key is a driver-defined property, false otherwise.
    /// </returns>
    public virtual bool IsCustomProperty(int key)
    {
      // Returning false marks every integer key as not driver-defined. Overriding this without
      // also overriding the custom get and set methods leaves those calls throwing.
      LogUtilities.LogFunctionEntrance(Log, key);
      return false;
    }

    /// <summary>
    /// Prompt the user with a dialog.
    /// </summary>
    /// <param name="connResponseMap">
    /// A map of connection attributes that need to be verified by the user.
    /// </param>
    /// <param name="connectionSettings">
    /// A map of connection settings and their associated values.
    /// </param>
    /// <param name="parentWindow">
    /// The handle of the parent window for the prompt window.
    /// </param>
    /// <param name="promptType">
    /// The type of the prompt, currently only Connect is supported.
    /// </param>
    /// <returns>
    /// True if the process completes, false is user cancels.
    /// </returns>
    /// <NoteToDrivDevs>
    /// The concrete driver's derived function should use this method if the driver doesn't have its own prompt type.
    /// </NoteToDrivDevs>
    public virtual bool PromptDialog(Dictionary<string, ConnectionSetting> connResponseMap, Dictionary<string, object> connectionSettings, IWin32Window parentWindow, PromptType promptType)
    {
      // Returns false without showing anything or logging. Under the documented contract, false
      // means the user cancelled, so the base behaves as if every prompt were cancelled.
      return false;
    }

    /// <summary>
    /// Resets this connection its initial state.
    /// </summary>
    public virtual void Reset()
    {
      // Reset discards every property change made through SetProperty since construction or the
      // previous Reset.
      LogUtilities.LogFunctionEntrance(Log);

      // The try/finally guarantees IsBeingReset goes back to false even when DoReset or the reload
      // throws.
      try
      {
        // Set first so that any code reached while the table is cleared and rebuilt, including
        // DoReset, can see that a reset is in progress.
        IsBeingReset = true;
        // Clearing must come before the reload. LoadDefaultProperties uses Dictionary.Add, which
        // throws ArgumentException on a key that is already present.
        m_ConnectionProperties.Clear();
        // Rebuilds the same defaults as the constructor, including a fresh read of the driver name
        // and version from the Environment's driver.
        LoadDefaultProperties();
        // DoReset runs after the defaults are back. Any property a derived class sets inside
        // DoReset therefore overrides a default instead of being wiped by it.
        DoReset();
      }
      finally
      {
        // Cleared on both the success and the exception path. If DoReset throws, the property
        // table is already back at its defaults.
        IsBeingReset = false;
      }
    }

    /// <summary>
    /// Rolls back the current transaction.
    /// </summary>
    public virtual void Rollback()
    {
      // Rollback refuses just like Commit. A subclass that overrides one of these methods should
      // override all three so that transaction control stays consistent.
      LogUtilities.LogFunctionEntrance(Log);

      string errMsg = Resources.FUNC_NOT_SUPPORTED;
      LogUtilities.LogError(Log, errMsg);
      throw ExceptionBuilder.CreateException(errMsg);
    }

    /// <summary>
    /// Set a driver provided connection property identified by key.
    /// </summary>
    /// <param name="key">
    /// key identifying the property to set.
    /// </param>
    /// <param name="value">
    /// Value to set the property to.
    /// </param>
    public virtual void SetCustomProperty(int key, object value)
    {
      // Both key and value are written to the log entrance before the call is refused.
      LogUtilities.LogFunctionEntrance(Log, key, value);

      string errMsg = Resources.FUNC_NOT_SUPPORTED;
      LogUtilities.LogError(Log, errMsg);
      throw ExceptionBuilder.CreateException(errMsg);
    }

    /// <summary>
    /// Sets a connection property.
    /// </summary>
    /// <param name="key">
    /// key identifying the property to set.
    /// </param>
    /// <param name="value">
    /// Value to set the property to.
    /// </param>
    public virtual void SetProperty(ConnectionPropertyKey key, object value)
    {
      // The value is logged along with the key, so anything stored here appears in the log.
      LogUtilities.LogFunctionEntrance(Log, key, value);
      // The indexer adds a missing key or overwrites an existing one. The value's type is not
      // checked against the default. A caller that unboxes to a specific integer type needs the
      // exact boxed type, for example UInt16 versus UInt32, or the cast throws
      // InvalidCastException.
      m_ConnectionProperties[key] = value;
    }

    /// <summary>
    /// Converts the given SQL text to native SQL text.
    /// </summary>
    /// <param name="sql">
    /// The input SQL.
    /// </param>
    /// <returns>
    /// The native SQL text.
    /// </returns>
    public virtual string ToNativeSQL(string sql)
    {
      // No translation is done in the base. A derived driver whose SQL dialect differs overrides
      // this method.
      LogUtilities.LogFunctionEntrance(Log, sql);
      // Returns the input unchanged, including a null input.
      return sql;
    }
    #endregion IConnection members

    /// <summary>
    /// Shared by every connection instance in the process, whatever the derived class, and only
    /// ever incremented here. It counts connections that have read Log at least once, not
    /// connections currently open.
    /// </summary>
    protected static int s_ConnectionNumber = 0;

    /// <summary>
    /// Used to determine whether this object has incremented the counter in Log for connection number.
    /// </summary>
    private bool m_hasIncrementedConnectionCounter = false;

    /// <summary>
    /// A collection of connection settings and their associated values.
    /// </summary>
    protected Dictionary<string, object> m_ConnectionSettings;
    
    /// <summary>
    /// The locale, used for loading locale specific libraries and messages.
    /// </summary>
    private string m_Locale;

    /// <summary>
    /// The log to use to write log messages.
    /// </summary>
    protected ILogger m_Logger;

    /// <summary>
    /// The connection properties.
    /// </summary>
    private IDictionary<ConnectionPropertyKey, object> m_ConnectionProperties = new Dictionary<ConnectionPropertyKey, object>(ConnectionPropertyKeyComparator.Default);

    /// <summary>
    /// True if the connection is currently being reset.
    /// </summary>
    protected bool IsBeingReset { get; private set; }

    /// <summary>
    /// Construction order matters. Environment and m_Logger must be set before the first read of
    /// Log and before LoadDefaultProperties, which reads Environment.Driver.
    /// </summary>
    protected DSIConnection(IEnvironment environment)
    {
      // A null environment is rejected before any field is touched, so no half-built logger or
      // property table is left behind.
      Utilities.NullCheck("environment", environment);

      // Assigned before LoadDefaultProperties because the defaults for driver name and version are
      // read through Environment.Driver.
      Environment = environment;
      IsBeingReset = false;
      // Every connection logs through the driver's logger, not one of its own.
      m_Logger = environment.Driver.Log;
      // This is the first read of Log, so the shared connection counter is bumped here. Log is
      // virtual, so a derived override runs now, before the derived constructor body has run.
      LogUtilities.LogFunctionEntrance(Log, environment);
      // Runs from the base constructor, before any derived constructor code. A derived class that
      // wants different defaults must call SetProperty after its own construction, or in DoReset.
      LoadDefaultProperties();
    }

    /// <summary>
    /// Does the necessary reset implementation for the connection.
    /// </summary>
    /// <NoteToDrivDevs>
    /// The overridden method should not reset the connection's properties. Properties are automatically reset, and then DoReset is called.
    /// 
    /// Implementation example:
    /// <code>
    /// protected override void DoReset()
    /// {
    ///   // Resetting Logic here.
    /// }
    /// </code>
    /// </NoteToDrivDevs>
    protected abstract void DoReset();

    /// <summary>
    /// Verify whether a required connection setting exists in the request settings. If it is not then
    /// include it in the response settings so that DM requests this setting from the user.
    /// </summary>
    /// <param name="settingName">
    /// The name of the required connection setting.
    /// </param>
    /// <param name="requestSettings">
    /// The connection settings map passed in.
    /// </param>
    /// <param name="responseSettings">
    /// The connection setting response map, any required connection setting that's not in the request map 
    /// is added to the response map so that DM can request it.  
    /// </param>
    protected void VerifyRequiredSetting(string settingName, Dictionary<string, object> requestSettings, Dictionary<string, ConnectionSetting> responseSettings)
    {
      // Presence is tested with ContainsKey, so a key that is present with a null value counts as
      // supplied. Case sensitivity follows whatever comparer the caller gave requestSettings.
      if (false == requestSettings.ContainsKey(settingName))
      {
        // Marks the entry as required so the DM treats it as a setting the user must supply.
        ConnectionSetting setting = new ConnectionSetting(ConnectionSettingStatus.Required);
        setting.Label = settingName;
        // A single "?" value is placed in the entry's value list.
        setting.Values.Add("?");

        // The indexer overwrites any entry already in the response under the same name, so
        // checking a setting twice leaves one entry. For example, with requestSettings holding
        // only "UID", checking "PWD" adds one Required "PWD" entry, while checking "UID" adds
        // nothing.
        responseSettings[settingName] = setting;
      }
    }

    /// <summary>
    /// Verify whether an optional connection setting exists in the request settings. If it is not then
    /// include it in the response settings so that DM requests this setting from the user.
    /// </summary>
    /// <param name="settingName">
    /// The name of the optional connection setting.
    /// </param>
    /// <param name="requestSettings">
    /// The connection settings map passed in.
    /// </param>
    /// <param name="responseSettings">
    /// The connection setting response map, any optional connection setting that's not in the request map 
    /// is added to the response map so that DM can request it.  
    /// </param>
    protected void VerifyOptionalSetting(string settingName, Dictionary<string, object> requestSettings, Dictionary<string, ConnectionSetting> responseSettings)
    {
      // Same check as VerifyRequiredSetting. The only difference is the Optional status on the
      // entry it adds.
      if (false == requestSettings.ContainsKey(settingName))
      {
        ConnectionSetting setting = new ConnectionSetting(ConnectionSettingStatus.Optional);
        setting.Label = settingName;
        setting.Values.Add("?");

        // Overwrites by name. If the same name was already added as Required, this call downgrades
        // that entry to Optional, and the reverse order upgrades it.
        responseSettings[settingName] = setting;
      }
    }

    /// <summary>
    /// Extract a required setting value from a connection settings map.
    /// </summary>
    /// <param name="settingName">
    /// The name of the connection setting whose value to extract.
    /// </param>
    /// <param name="requestSettings">
    /// A map of settings to extract from, this map contains the values specified by the user.
    /// </param>
    /// <returns>
    /// The value of the connection setting.
    /// </returns>
    protected object GetRequiredSetting(string settingName, Dictionary<string, object> requestSettings)
    {
      // Initialised to null only because TryGetValue needs a variable. Its value is used only on
      // the success path.
      object data = null;
      // A key that is present returns its stored value even when that value is null.
      if (requestSettings.TryGetValue(settingName, out data))
      {
        // The value is returned as the caller supplied it. Conversion to a string or number is
        // left to the derived class.
        return data;
      }
      // If required setting not found throw an exception.
      throw ExceptionBuilder.CreateException(ErrorCode.DIAG_INVALID_AUTH_SPEC, Resources.CONN_SETTINGS_REC_NOTFOUND + settingName);
    }

    /// <summary>
    /// Extract an optional setting value from a connection settings map.
    /// </summary>
    /// <param name="settingName">
    /// The name of the connection setting whose value to extract.
    /// </param>
    /// <param name="requestSettings">
    /// A map of settings to extract from, this map contains the values specified by the user.
    /// </param>
    /// <param name="out_data">
    /// Will contain the value of the connection setting if found.
    /// </param>
    /// <returns>
    /// True if the setting exists in the map.
    /// </returns>
    protected bool GetOptionalSetting(string settingName, Dictionary<string, object> requestSettings, out object out_data)
    {
      // On a missing key, out_data is null and the result is false. Unlike GetRequiredSetting,
      // nothing is thrown.
      return requestSettings.TryGetValue(settingName, out out_data);
    }

    /// <summary>
    /// Sets the default connection related properties.
    /// </summary>
    private void LoadDefaultProperties()
    {
      // These helpers set catalog, read-only, schema and stored-procedure support on this
      // connection before the Add calls below. Each key must appear only once across this whole
      // method, or a later Add throws ArgumentException.
      PropertyUtilities.SetCatalogSupport(this, true);
      PropertyUtilities.SetReadOnly(this, true);
      PropertyUtilities.SetSchemaSupport(this, true);
      PropertyUtilities.SetStoredProcedureSupport(this, false);

      // Single-character "Y" and "N" strings are the yes/no form used for character-valued
      // capability properties throughout this table.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ACCESSIBLE_PROCEDURES, "Y");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ACCESSIBLE_TABLES, "Y");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CATALOG_NAME_SEPARATOR, ".");
      // An empty string marks an attribute with no value, here and for the keywords, server name,
      // special characters and user name entries.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_COLLATION_SEQ, "");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_COLUMN_ALIAS, "Y");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CURRENT_CATALOG, "");
      // DataSource reads this entry back as a string. Unless a derived class sets a different
      // name, DataSource returns "TEXT".
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DBMS_NAME, "TEXT");
      // The version string keeps a fixed two-two-four digit grouping.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DBMS_VER, "00.00.0000");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DESCRIBE_PARAMETER, "Y");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_EXPRESSIONS_IN_ORDERBY, "Y");
      // The C# escape stores a single double-quote character as the identifier quote.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_IDENTIFIER_QUOTE_CHAR, "\"");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_INTEGRITY, "N");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_KEYWORDS, "");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_LIKE_ESCAPE_CLAUSE, "Y");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_ROW_SIZE_INCLUDES_LONG, "N");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MULT_RESULT_SETS, "N");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MULTIPLE_ACTIVE_TXN, "N");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ORDER_BY_COLUMNS_IN_SELECT, "N");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_OUTER_JOINS, "F");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SERVER_NAME, "");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SPECIAL_CHARACTERS, "");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TABLE_TERM, "table");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_USER_NAME, "");

      // UInt16
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ADVANCED_CURSOR_TYPES, (UInt16)0);

      // UInt32
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_AGGREGATE_FUNCTIONS, (UInt32)(ODBC.SQL_AF_AVG | ODBC.SQL_AF_COUNT | ODBC.SQL_AF_MAX | ODBC.SQL_AF_MIN | ODBC.SQL_AF_SUM | ODBC.SQL_AF_DISTINCT | ODBC.SQL_AF_ALL));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ALTER_DOMAIN, (UInt32)1);         // SQL_AD_CONSTRAINT_NAME_DEFINITION
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ALTER_TABLE, (UInt32)256);        // SQL_AT_SET_COLUMN_DEFAULT
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_BOOKMARK_PERSISTENCE, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CATALOG_LOCATION, (UInt16)1);     // SQL_CL_START
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CONCAT_NULL_BEHAVIOR, (UInt16)0); // SQL_CB_NULL
      // Unlike its neighbours, this value is a plain int literal, so it is boxed as Int32. Code
      // that reads it back must unbox it as int.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ANSI_APP, 0);                     // SQL_AA_FALSE
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_AUTO_IPD, (UInt32)1);             // SQL_TRUE
      // Autocommit defaults to on. That fits a base whose BeginTransaction, Commit and Rollback
      // all throw.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_AUTOCOMMIT, (UInt32)ODBC.SQL_AUTOCOMMIT_ON);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CONNECTION_DEAD, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CONNECTION_TIMEOUT, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_LOGIN_TIMEOUT, (UInt32)0);
      // A fixed packet size of 4096 is stored. The zero-valued timeout entries around it are kept
      // as UInt32.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PACKET_SIZE, (UInt32)4096);
      // Boxed as UInt64, not UInt32, so any override through SetProperty must keep the 64-bit type
      // for readers that unbox exactly.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_QUIET_MODE, (UInt64)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TRANSACTION_ISOLATION, (UInt32)1); // SQL_TXN_READ_UNCOMMITTED

      // Flag properties like this one OR together ODBC bit constants. Each flag is a separate bit,
      // so support for one item is tested with a bitwise AND against its flag.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CONVERT_FUNCTIONS, (UInt32)(ODBC.SQL_FN_CVT_CAST | ODBC.SQL_FN_CVT_CONVERT));
      // Stored as UInt16, the width used for the enumerated, non-bitmask values in this table.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CORRELATION_NAME, (UInt16)ODBC.SQL_CN_ANY);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_ASSERTION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_CHARACTER_SET, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_COLLATION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_DOMAIN, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_SCHEMA, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_TABLE, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_TRANSLATION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CREATE_VIEW, (UInt32)0);
      // Commit and rollback share the same close behaviour for open cursors.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CURSOR_COMMIT_BEHAVIOR, (UInt16)ODBC.SQL_CB_CLOSE);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CURSOR_ROLLBACK_BEHAVIOR, (UInt16)ODBC.SQL_CB_CLOSE);
      // Boxed as UInt64, like DSI_CONN_QUIET_MODE.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CURSOR_SENSITIVITY, (UInt64)0);

      // Lists each SQL-92 datetime and interval literal form accepted, one bit per form, covering
      // every interval unit and each combined interval range.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DATETIME_LITERALS, (UInt32)(ODBC.SQL_DL_SQL92_DATE | ODBC.SQL_DL_SQL92_TIME |
                                                                    ODBC.SQL_DL_SQL92_TIMESTAMP | ODBC.SQL_DL_SQL92_INTERVAL_YEAR |
                                                                    ODBC.SQL_DL_SQL92_INTERVAL_MONTH | ODBC.SQL_DL_SQL92_INTERVAL_DAY |
                                                                    ODBC.SQL_DL_SQL92_INTERVAL_HOUR | ODBC.SQL_DL_SQL92_INTERVAL_MINUTE |
                                                                    ODBC.SQL_DL_SQL92_INTERVAL_SECOND | ODBC.SQL_DL_SQL92_INTERVAL_YEAR_TO_MONTH |
                                                                    ODBC.SQL_DL_SQL92_INTERVAL_DAY_TO_HOUR | ODBC.SQL_DL_SQL92_INTERVAL_DAY_TO_MINUTE |
                                                                    ODBC.SQL_DL_SQL92_INTERVAL_DAY_TO_SECOND | ODBC.SQL_DL_SQL92_INTERVAL_HOUR_TO_MINUTE |
                                                                    ODBC.SQL_DL_SQL92_INTERVAL_HOUR_TO_SECOND | ODBC.SQL_DL_SQL92_INTERVAL_MINUTE_TO_SECOND));
      // A zero bitmask means no DDL index operations are advertised. The same holds for the create
      // and drop entries.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DDL_INDEX, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DEFAULT_TXN_ISOLATION, (UInt32)1); // SQL_TXN_READ_UNCOMMITTED
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_ASSERTION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_CHARACTER_SET, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_COLLATION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_DOMAIN, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_SCHEMA, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_TABLE, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_TRANSLATION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DROP_VIEW, (UInt32)0);
      // A single enumerated GROUP BY rule is stored as UInt16, not as a bitmask.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_GROUP_BY, (UInt16)ODBC.SQL_GB_GROUP_BY_CONTAINS_SELECT);
      // Unquoted identifiers are described as mixed case. The quoted-identifier case is set
      // separately further down.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_IDENTIFIER_CASE, (UInt16)ODBC.SQL_IC_MIXED);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_INDEX_KEYWORDS, (UInt32)0);
      // Three insert forms are advertised together: literal values, searched inserts and SELECT
      // INTO.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_INSERT_STATEMENT, (UInt32)(ODBC.SQL_IS_INSERT_LITERALS
                                                                    | ODBC.SQL_IS_INSERT_SEARCHED
                                                                    | ODBC.SQL_IS_SELECT_INTO));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_ASYNC_CONCURRENT_STATEMENTS, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_BINARY_LITERAL_LEN, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_CHAR_LITERAL_LEN, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_COLUMNS_IN_GROUP_BY, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_COLUMNS_IN_INDEX, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_COLUMNS_IN_ORDER_BY, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_COLUMNS_IN_SELECT, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_COLUMNS_IN_TABLE, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_CONCURRENT_ACTIVITIES, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_CURSOR_NAME_LEN, (UInt16)0);
      // Among the name-length limits, only the identifier limit is non-zero, at 255. The others
      // stay 0.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_IDENTIFIER_LEN, (UInt16)255);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_INDEX_SIZE, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_PROCEDURE_NAME_LEN, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_ROW_SIZE, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_STATEMENT_LEN, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_TABLES_IN_SELECT, (UInt16)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_USER_NAME_LEN, (UInt16)0);

      // Stored as UInt16 so readers can unbox it alongside the other enumerated values.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_NON_NULLABLE_COLUMNS, (UInt16)ODBC.SQL_NNC_NULL);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_NULL_COLLATION, (UInt16)1); // SQL_NC_LOW
      // Advertises every scalar numeric function listed, from ABS through TRUNCATE, as one UInt32
      // mask.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_NUMERIC_FUNCTIONS, (UInt32)(
                                 ODBC.SQL_FN_NUM_ABS | ODBC.SQL_FN_NUM_ACOS | ODBC.SQL_FN_NUM_ASIN | ODBC.SQL_FN_NUM_ATAN |
                                 ODBC.SQL_FN_NUM_ATAN2 | ODBC.SQL_FN_NUM_CEILING | ODBC.SQL_FN_NUM_COS | ODBC.SQL_FN_NUM_COT |
                                 ODBC.SQL_FN_NUM_DEGREES | ODBC.SQL_FN_NUM_EXP | ODBC.SQL_FN_NUM_FLOOR | ODBC.SQL_FN_NUM_LOG |
                                 ODBC.SQL_FN_NUM_LOG10 | ODBC.SQL_FN_NUM_MOD | ODBC.SQL_FN_NUM_PI | ODBC.SQL_FN_NUM_POWER |
                                 ODBC.SQL_FN_NUM_RADIANS | ODBC.SQL_FN_NUM_RAND | ODBC.SQL_FN_NUM_ROUND | ODBC.SQL_FN_NUM_SIGN |
                                 ODBC.SQL_FN_NUM_SIN | ODBC.SQL_FN_NUM_SQRT | ODBC.SQL_FN_NUM_TAN | ODBC.SQL_FN_NUM_TRUNCATE));

      // Boxed as Int16, a signed width that differs from the unsigned values around it. A reader
      // must unbox it as short.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ODBC_SQL_CONFORMANCE, (Int16)ODBC.SQL_OSC_CORE);
      // Outer joins are advertised as left, right, full, nested, unordered, inner and all
      // comparison operators at once.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_OJ_CAPABILITIES, (UInt32)(ODBC.SQL_OJ_LEFT | ODBC.SQL_OJ_RIGHT | ODBC.SQL_OJ_FULL |
                                                                        ODBC.SQL_OJ_NESTED | ODBC.SQL_OJ_NOT_ORDERED |
                                                                        ODBC.SQL_OJ_INNER | ODBC.SQL_OJ_ALL_COMPARISON_OPS));
      // The parameter-array row-count behaviour is the value named in the trailing comment.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PARAM_ARRAY_ROW_COUNTS, (UInt32)2); // SQL_PARC_NO_BATCH
      // Quoted identifiers follow the case rule named in the trailing comment, separate from the
      // mixed-case rule for unquoted identifiers above.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_QUOTED_IDENTIFIER_CASE, (UInt16)3); // SQL_IC_SENSITIVE
      // Unlike the ODBC conformance entry above, this SQL conformance level is boxed as UInt32.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL_CONFORMANCE, (UInt32)ODBC.SQL_SC_SQL92_ENTRY);
      // Both LOCATE variants are included, next to the other listed string functions, in one
      // UInt32 mask.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_STRING_FUNCTIONS, (UInt32)(ODBC.SQL_FN_STR_ASCII | ODBC.SQL_FN_STR_CHAR | ODBC.SQL_FN_STR_CONCAT |
                                                                      ODBC.SQL_FN_STR_INSERT | ODBC.SQL_FN_STR_LCASE |
                                                                      ODBC.SQL_FN_STR_LEFT | ODBC.SQL_FN_STR_LENGTH | ODBC.SQL_FN_STR_LOCATE |
                                                                      ODBC.SQL_FN_STR_LOCATE_2 | ODBC.SQL_FN_STR_LTRIM |
                                                                      ODBC.SQL_FN_STR_REPEAT | ODBC.SQL_FN_STR_REPLACE |
                                                                      ODBC.SQL_FN_STR_RIGHT | ODBC.SQL_FN_STR_RTRIM | ODBC.SQL_FN_STR_SOUNDEX |
                                                                      ODBC.SQL_FN_STR_SPACE | ODBC.SQL_FN_STR_SUBSTRING | ODBC.SQL_FN_STR_UCASE));
      // Correlated subqueries are advertised along with comparison, EXISTS, IN and quantified
      // subqueries.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUBQUERIES, (UInt32)(ODBC.SQL_SQ_CORRELATED_SUBQUERIES | ODBC.SQL_SQ_COMPARISON |
                                                              ODBC.SQL_SQ_EXISTS | ODBC.SQL_SQ_IN | ODBC.SQL_SQ_QUANTIFIED));

      // The conversion masks name the target types each source type converts to. This CHAR mask
      // holds the full set: bit, the three binary types, every numeric, the character types, date,
      // time, timestamp, both interval groups and GUID.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_CHAR_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE | ODBC.SQL_CVT_TIME |
                                 ODBC.SQL_CVT_TIMESTAMP | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME | ODBC.SQL_CVT_GUID));

      // Identical to the CHAR mask. VARCHAR, WCHAR and WVARCHAR all share this full target set.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_VARCHAR_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE | ODBC.SQL_CVT_TIME |
                                 ODBC.SQL_CVT_TIMESTAMP | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME | ODBC.SQL_CVT_GUID));

      // Same as the CHAR set but without BINARY, VARBINARY and LONGVARBINARY targets. WLONGVARCHAR
      // repeats this reduced set.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_LONGVARCHAR_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE | ODBC.SQL_CVT_TIME |
                                 ODBC.SQL_CVT_TIMESTAMP | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME | ODBC.SQL_CVT_GUID));

      // Repeats the full CHAR target set for the wide fixed-length type.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_WCHAR_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE | ODBC.SQL_CVT_TIME |
                                 ODBC.SQL_CVT_TIMESTAMP | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME | ODBC.SQL_CVT_GUID));

      // Repeats the full CHAR target set for the wide variable-length type.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_WVARCHAR_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE | ODBC.SQL_CVT_TIME |
                                 ODBC.SQL_CVT_TIMESTAMP | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME | ODBC.SQL_CVT_GUID));

      // Matches LONGVARCHAR: every CHAR target except the binary types.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_WLONGVARCHAR_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE | ODBC.SQL_CVT_TIME |
                                 ODBC.SQL_CVT_TIMESTAMP | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME | ODBC.SQL_CVT_GUID));

      // BIT converts to bit, the binary types, numerics and character types. It has no date, time,
      // interval or GUID targets.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_BIT_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR));

      // Binary sources convert only among the three binary types and the character types.
      // VARBINARY and LONGVARBINARY repeat this set.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_BINARY_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR));

      // Same target set as BINARY.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_VARBINARY_CONVERSIONS, (UInt32)(
                                ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR));

      // Same target set as BINARY and VARBINARY.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_LONGVARBINARY_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY | ODBC.SQL_CVT_LONGVARBINARY |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR));
      

      // Exact numerics convert to every numeric and character type and to both interval groups.
      // Bit and binary targets are excluded. DECIMAL repeats this set.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_NUMERIC_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // Identical to the NUMERIC mask.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_DECIMAL_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // The integer and floating sources from TINYINT through DOUBLE share one set. It adds BIT,
      // BINARY and VARBINARY to the NUMERIC targets but leaves out LONGVARBINARY.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_TINYINT_CONVERSIONS, (UInt32)(
                                ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // Same target set as TINYINT.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_SMALLINT_CONVERSIONS, (UInt32)(
                                ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));


      // Same target set as TINYINT.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_INTEGER_CONVERSIONS, (UInt32)(
                                ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // Same target set as TINYINT.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_BIGINT_CONVERSIONS, (UInt32)(
                               ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // Same target set as TINYINT, including both interval groups.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_REAL_CONVERSIONS, (UInt32)(
                               ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // Same target set as TINYINT.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_FLOAT_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // Same target set as TINYINT.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_DOUBLE_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BIT | ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT | ODBC.SQL_CVT_REAL | ODBC.SQL_CVT_FLOAT | ODBC.SQL_CVT_DOUBLE |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_INTERVAL_YEAR_MONTH | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // DATE converts to BINARY, VARBINARY, the character types, itself and TIMESTAMP, but not to
      // TIME.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_DATE_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE |
                                 ODBC.SQL_CVT_TIMESTAMP));

      // TIME converts to itself and TIMESTAMP plus the same binary and character targets as DATE,
      // but not to DATE.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_TIME_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR |
                                 ODBC.SQL_CVT_TIME | ODBC.SQL_CVT_TIMESTAMP));

      // TIMESTAMP reaches all three datetime types as well as the binary and character targets
      // shared with DATE and TIME.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_TIMESTAMP_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_DATE |
                                 ODBC.SQL_CVT_TIME | ODBC.SQL_CVT_TIMESTAMP));

      // The year-month interval converts to exact numerics only, with no REAL, FLOAT or DOUBLE,
      // plus BINARY, VARBINARY, the character types and itself. It does not convert to the
      // day-time interval.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_INTERVAL_YEAR_MONTH_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_INTERVAL_YEAR_MONTH));

      // Mirrors the year-month mask, with the day-time interval as its own interval target.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_INTERVAL_DAY_TIME_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_NUMERIC | ODBC.SQL_CVT_DECIMAL | ODBC.SQL_CVT_TINYINT | ODBC.SQL_CVT_SMALLINT |
                                 ODBC.SQL_CVT_INTEGER | ODBC.SQL_CVT_BIGINT |
                                 ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR | ODBC.SQL_CVT_WCHAR |
                                 ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR | ODBC.SQL_CVT_INTERVAL_DAY_TIME));

      // GUID converts to itself, BINARY, VARBINARY and the character types. LONGVARBINARY is not
      // included.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SUPPORTED_SQL_GUID_CONVERSIONS, (UInt32)(
                                 ODBC.SQL_CVT_BINARY | ODBC.SQL_CVT_VARBINARY |
                                 ODBC.SQL_CVT_GUID | ODBC.SQL_CVT_CHAR | ODBC.SQL_CVT_VARCHAR | ODBC.SQL_CVT_LONGVARCHAR |
                                 ODBC.SQL_CVT_WCHAR | ODBC.SQL_CVT_WVARCHAR | ODBC.SQL_CVT_WLONGVARCHAR));

      // Only three system functions are advertised.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SYSTEM_FUNCTIONS, (UInt32)(ODBC.SQL_FN_SYS_DBNAME | ODBC.SQL_FN_SYS_IFNULL | ODBC.SQL_FN_SYS_USERNAME));
      // Every timestamp interval unit from fractional seconds up to years is advertised for
      // TIMESTAMPADD.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TIMEDATE_ADD_INTERVALS, (UInt32)(ODBC.SQL_FN_TSI_FRAC_SECOND | ODBC.SQL_FN_TSI_SECOND |
                                                                          ODBC.SQL_FN_TSI_MINUTE | ODBC.SQL_FN_TSI_HOUR | ODBC.SQL_FN_TSI_DAY |
                                                                          ODBC.SQL_FN_TSI_WEEK | ODBC.SQL_FN_TSI_MONTH | ODBC.SQL_FN_TSI_QUARTER | ODBC.SQL_FN_TSI_YEAR));

      // Holds the same unit set as the add-interval mask, so both timestamp functions accept
      // identical units.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TIMEDATE_DIFF_INTERVALS, (UInt32)(ODBC.SQL_FN_TSI_FRAC_SECOND | ODBC.SQL_FN_TSI_SECOND |
                                                                           ODBC.SQL_FN_TSI_MINUTE | ODBC.SQL_FN_TSI_HOUR | ODBC.SQL_FN_TSI_DAY |
                                                                           ODBC.SQL_FN_TSI_WEEK | ODBC.SQL_FN_TSI_MONTH | ODBC.SQL_FN_TSI_QUARTER | ODBC.SQL_FN_TSI_YEAR));

      // The mask includes TIMESTAMPADD and TIMESTAMPDIFF, whose accepted units are given by the
      // two entries above.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TIMEDATE_FUNCTIONS, (UInt32)(
                                 ODBC.SQL_FN_TD_CURRENT_DATE | ODBC.SQL_FN_TD_CURRENT_TIME | ODBC.SQL_FN_TD_CURRENT_TIMESTAMP |
                                 ODBC.SQL_FN_TD_CURDATE | ODBC.SQL_FN_TD_CURTIME | ODBC.SQL_FN_TD_DAYNAME | ODBC.SQL_FN_TD_DAYOFMONTH |
                                 ODBC.SQL_FN_TD_DAYOFWEEK | ODBC.SQL_FN_TD_DAYOFYEAR | ODBC.SQL_FN_TD_HOUR |
                                 ODBC.SQL_FN_TD_MINUTE | ODBC.SQL_FN_TD_MONTH | ODBC.SQL_FN_TD_MONTHNAME | ODBC.SQL_FN_TD_NOW |
                                 ODBC.SQL_FN_TD_QUARTER | ODBC.SQL_FN_TD_SECOND | ODBC.SQL_FN_TD_TIMESTAMPADD | ODBC.SQL_FN_TD_TIMESTAMPDIFF |
                                 ODBC.SQL_FN_TD_WEEK | ODBC.SQL_FN_TD_YEAR));

      // Reporting no transaction capability agrees with the base BeginTransaction, Commit and
      // Rollback, which always throw.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TXN_CAPABLE, (UInt16)0);              // SQL_TC_NONE
      // Even with no transaction capability, the isolation option, isolation and default isolation
      // entries all hold the same value.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TXN_ISOLATION_OPTION, (UInt32)1);     // SQL_TXN_READ_UNCOMMITTED
      // Both UNION and UNION ALL are advertised.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_UNION, (UInt32)(ODBC.SQL_U_UNION | ODBC.SQL_U_UNION_ALL));

      // Batch row counts and batch support are both 0, so no batch behaviour is advertised.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_BATCH_ROW_COUNT, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_BATCH_SUPPORT, (UInt32)(0));
      // Every cursor-attribute pair is 0 by default: dynamic, forward-only, keyset and static.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DYNAMIC_CURSOR_ATTRIBUTES1, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DYNAMIC_CURSOR_ATTRIBUTES2, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_FORWARD_ONLY_CURSOR_ATTRIBUTES1, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_FORWARD_ONLY_CURSOR_ATTRIBUTES2, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_INFO_SCHEMA_VIEWS, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_KEYSET_CURSOR_ATTRIBUTES1, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_KEYSET_CURSOR_ATTRIBUTES2, (UInt32)(0));
      // Parameter arrays in selects use the value named in the trailing comment.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PARAM_ARRAY_SELECTS, (UInt32)(3)); // SQL_PAS_NO_SELECT
      // Stored as a "Y"/"N" string, not a number, like the other character flags above.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ROW_UPDATES, ("N"));
      // The C# escape "\\" stores a single backslash as the escape character for search patterns.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SEARCH_PATTERN_ESCAPE, ("\\"));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_STATIC_CURSOR_ATTRIBUTES1, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_STATIC_CURSOR_ATTRIBUTES2, (UInt32)(0));

      // Only the three CURRENT datetime functions are advertised from the SQL-92 set.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_DATETIME_FUNCTIONS, (UInt32)(
                                 ODBC.SQL_SDF_CURRENT_DATE | ODBC.SQL_SDF_CURRENT_TIME | ODBC.SQL_SDF_CURRENT_TIMESTAMP));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_FOREIGN_KEY_DELETE_RULE, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_FOREIGN_KEY_UPDATE_RULE, (UInt32)(0));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_NUMERIC_VALUE_FUNCTIONS, (UInt32)(0));
      // The SQL-92 predicates advertised include BETWEEN, EXISTS, IN, the NULL tests, LIKE,
      // quantified comparison and UNIQUE.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_PREDICATES, (UInt32)(ODBC.SQL_SP_BETWEEN | ODBC.SQL_SP_COMPARISON |
                                                                         ODBC.SQL_SP_EXISTS | ODBC.SQL_SP_IN |
                                                                         ODBC.SQL_SP_ISNOTNULL | ODBC.SQL_SP_ISNULL | ODBC.SQL_SP_LIKE |
                                                                         ODBC.SQL_SP_QUANTIFIED_COMPARISON | ODBC.SQL_SP_UNIQUE));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_GRANT, (UInt32)(16)); // SQL_SG_WITH_GRANT_OPTION
      // Cross, inner and the three outer join operators are advertised together.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_RELATIONAL_JOIN_OPERATORS, (UInt32)(ODBC.SQL_SRJO_CROSS_JOIN |
                                                                                      ODBC.SQL_SRJO_INNER_JOIN | ODBC.SQL_SRJO_LEFT_OUTER_JOIN |
                                                                                      ODBC.SQL_SRJO_RIGHT_OUTER_JOIN | ODBC.SQL_SRJO_FULL_OUTER_JOIN));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_REVOKE, (UInt32)(16)); // SQL_SR_GRANT_OPTION_FOR
      // Row value constructors may be DEFAULT, NULL, a row subquery or a value expression.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_ROW_VALUE_CONSTRUCTOR, (UInt32)(ODBC.SQL_SRVC_DEFAULT | ODBC.SQL_SRVC_NULL |
                                                                                      ODBC.SQL_SRVC_ROW_SUBQUERY | ODBC.SQL_SRVC_VALUE_EXPRESSION));
      // Covers CONVERT, case folding, SUBSTRING and the three TRIM forms.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_STRING_FUNCTIONS, (UInt32)(ODBC.SQL_SSF_CONVERT | ODBC.SQL_SSF_LOWER | ODBC.SQL_SSF_UPPER | ODBC.SQL_SSF_SUBSTRING |
                                                                           ODBC.SQL_SSF_TRIM_TRAILING | ODBC.SQL_SSF_TRIM_LEADING | ODBC.SQL_SSF_TRIM_BOTH));
      // CASE, CAST, COALESCE and NULLIF are the value expressions advertised.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SQL92_VALUE_EXPRESSIONS, (UInt32)(ODBC.SQL_SVE_CASE | ODBC.SQL_SVE_CAST | ODBC.SQL_SVE_COALESCE | ODBC.SQL_SVE_NULLIF));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_MAX_PARAMSET_COUNT, (UInt32)(0));
      // Stored as UInt16 while most neighbouring zeros are UInt32, so any override through
      // SetProperty must keep that width.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_SHOULD_COMPRESS, (UInt16)0);
      // Starts empty. Nothing in this class fills it. A derived class that connects would set it
      // through SetProperty.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_CONNECTION_STRING, "");
      // Another Int16 entry. A reader must unbox it as short, like DSI_CONN_ODBC_SQL_CONFORMANCE.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_REFRESH_MODEL, (Int16)1);
      // The driver name is read from the driver each time defaults are loaded, at construction and
      // on every Reset, not on each GetProperty call.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DRIVER_NAME, Environment.Driver.GetProperty(DriverPropertyKey.DSI_DRIVER_DRIVER_NAME));
      // Read from the driver at the same points as the driver name, so a Reset picks up the
      // driver's value at that time.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_DRIVER_VER, Environment.Driver.GetProperty(DriverPropertyKey.DSI_DRIVER_VER));
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TRANSLATE_LIB, "");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_TRANSLATE_OPTION, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_RETURN_ESCAPE_CLAUSE, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ALLOW_CURSOR_ABANDONMENT, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ODBC_PARAMSET_EXECUTION_ERROR_BEHAVIOUR, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_STOP_ON_ERROR, (UInt32)0);
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_ODBC_VALIDATE_PARAMETER_COUNT, (UInt32)0);
      // The parameter marker format and pattern are both a bare "?".
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PARAM_MARKER_FORMAT, "?");
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PARAM_MARKER_PATTERN, "?");
      // A plain int literal, so it is boxed as Int32, not one of the unsigned widths used
      // elsewhere.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PARAM_NAME_MAX_LENGTH, 0);
      // The key is stored with a null value. GetProperty therefore returns null for it instead of
      // throwing the not-found error.
      m_ConnectionProperties.Add(ConnectionPropertyKey.DSI_CONN_PARAM_NAME_PATTERN, null);
    }
  }
}
