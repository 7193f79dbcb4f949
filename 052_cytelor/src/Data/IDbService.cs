using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Data;
using System.Collections;

namespace cytelor.Data
{
    /// <summary>
    /// Provides I/O with the MSMS database.
    /// </summary>
    public interface IDbService
    {
        /// <summary>
        /// Queries a single value of any type.
        /// </summary>
        T Lookup<T>(string column, string table, string where = null);

        /// <summary>
        /// Runs a raw query and executes a method when complete.
        /// </summary>
        T Run<T>(string query, Func<IDbCommand, T> execute);

        /// <summary>
        /// Runs a raw query and executes a method when complete.
        /// </summary>
        void Run(string query, Action<IDbCommand> execute);

        /// <summary>
        /// Efficiently queries values from column, maps those results to the value from the
        /// other, target column. Useful when you know the exact results you need, but intend
        /// to use them in execution context later.
        /// </summary>
        IDictionary<int, T> Hash<T>(string keyColumn, string valueColumn, string table);

        /// <summary>
        /// Efficiently queries values from column, maps those results to the value from the
        /// other, target column. Useful when you know the exact results you need, but intend
        /// to use them in execution context later. Optional parameter @where for where-clause filtering.
        /// </summary>
        IDictionary<int, T> Hash<T>(string keyColumn, string valueColumn, string table, string where);

        /// <summary>
        /// Queries individual column. If you know you'll need one or two properties of a given
        /// object, giving a list of the column will be efficient for lookup later.
        /// </summary>
        IList<T> List<T>(string column, string table);

        /// <summary>
        /// Queries individual column. If you know you'll need one or two properties of a given
        /// object, giving a list of the column will be efficient for lookup later.
        /// </summary>
        IList<T> List<T>(string column, string table, string where);

        /// <summary>
        /// Provides an PelriNor Linq Data Context to run queries.
        /// </summary>
        IDbContext BeginWork();
    }
}
