using System.Data.SQLite;
using System.Data;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{

    /// <summary>
    /// Parameter Manager implementation for SQLite. It will create SQLite parameters.
    /// </summary>
    /// <seealso cref="ISQLiteParameterManager" />
    public class SQLiteParameterManager : ISQLiteParameterManager
    {
        #region CreateParameter
        /// <summary>
        /// Creates the parameter.
        /// </summary>
        /// <param name="name">Name of the parameter.</param>
        /// <param name="value">Value of the parameter.</param>
        /// <param name="dbType">Db Type of value in the parameter.</param>
        /// <returns></returns>
        public IDbDataParameter CreateParameter(string name, object value, DbType dbType)
        {
            // Size 0 leaves the size unset, letting the provider work it out from the value.
            return CreateParameter(name, 0, value, dbType, ParameterDirection.Input);
        }

        /// <summary>
        /// Creates the parameter.
        /// </summary>
        /// <param name="name">Name of the parameter.</param>
        /// <param name="value">Value of the parameter.</param>
        /// <param name="size">Size of the parameter.</param>
        /// <param name="dbType">Db Type of value in the parameter.</param>
        /// <returns></returns>
        public IDbDataParameter CreateParameter(string name, int size, object value, DbType dbType)
        {
            return CreateParameter(name, size, value, dbType, ParameterDirection.Input);
        }

        /// <summary>
        /// Creates the parameter.
        /// </summary>
        /// <param name="name">Name of the parameter.</param>
        /// <param name="value">Value of the parameter.</param>
        /// <param name="size">Size of the parameter.</param>
        /// <param name="dbType">Db Type of value in the parameter.</param>
        /// <param name="direction">The direction.</param>
        /// <returns></returns>
        public IDbDataParameter CreateParameter(string name, int size, object value, DbType dbType,
                                                ParameterDirection direction)
        {
            // The result is always a SQLite parameter, so it only fits commands on a SQLite
            // connection.
            return new SQLiteParameter
            {
                DbType = dbType,
                ParameterName = name,
                Size = size,
                Direction = direction,
                Value = value
            };
        }
        #endregion
    }
}
