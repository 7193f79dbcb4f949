//USER ZONE ACTIVE
using System;
using System.Data.SQLite;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.ExtensionMethods
{
    public static class SQLiteConnectionExtensionMethods
    {
        /// <summary>
        /// Binds a custom SQLite function to the connection using the SQLiteFunctionAttribute on
        /// the function's class, which gives its name and arity.
        /// </summary>
        public static void BindFunction(this SQLiteConnection connection, SQLiteFunction function)
        {
            var attributes = function.GetType().GetCustomAttributes(typeof(SQLiteFunctionAttribute), true).Cast<SQLiteFunctionAttribute>().ToArray();
            // A function class without the attribute cannot be registered, so this throws
            // InvalidOperationException.
            if (attributes.Length == 0)
            {
                throw new InvalidOperationException("SQLiteFunction doesn't have SQLiteFunctionAttribute");
            }
            // When more than one attribute is found, only the first is used.
            connection.BindFunction(attributes[0], function);
        }
    }
}
