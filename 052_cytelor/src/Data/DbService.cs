/*
 * Runs SQL text on connections from an injected factory, and each query opens and disposes its own
 * connection and command. Lookup, Hash and List build a SELECT from the given column and table
 * names, add any non-empty where string after " WHERE " unchanged, and hand the text to Run. Run
 * owns the connection lifetime, so each delegate reads all of its results before it returns.
 * BeginWork returns whatever the context factory produces.
 */
using LinqLayer;
using System;
using System.Collections.Generic;
using System.Data;

namespace cytelor.Data
{
    public class DbService : IDbService
    {
        private readonly Func<IDbConnection> connectionFactory;
        private readonly Func<IDbContext> contextFactory;
        private readonly Func<PelriNorDataContext> dbFactory;

        public DbService(
            Func<IDbConnection> connectionFactory,
            Func<IDbContext> contextFactory,
            Func<PelriNorDataContext> dbFactory
        )
        {
            this.connectionFactory = connectionFactory;
            this.contextFactory = contextFactory;
            this.dbFactory = dbFactory;
        }

        public T Lookup<T>(string column, string table, string where = null)
        {
            var query = string.Format("SELECT {0} FROM {1}", column, table);
            if (!string.IsNullOrEmpty(where)) query += " WHERE " + where;

            return Run(query, cmd =>
            {
                var value = cmd.ExecuteScalar();
                // A null or DBNull value gives default(T). Any other value is cast directly, so
                // the column type must match T exactly. For example, a boxed int cast to long
                // throws InvalidCastException.
                return value == null || value == DBNull.Value ? default(T) : (T)value;
            });
        }

        public T Run<T>(string query, Func<IDbCommand, T> execute)
        {
            // The connection is disposed as soon as execute returns, so a lazy reader or
            // enumerable returned from execute would be unusable.
            using (var conn = connectionFactory.Invoke())
            {
                conn.Open();
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandText = query;
                    return execute(cmd);
                }
            }
        }

        public void Run(string query, Action<IDbCommand> execute)
        {
            Run(query, cmd =>
            {
                execute(cmd);
                // The dummy 1 lets the Action reuse the Func overload and its connection handling.
                return 1;
            });
        }

        public IDictionary<int, T> Hash<T>(string keyColumn, string valueColumn, string table)
        {
            // A null where string adds no WHERE clause, so every row in the table is read.
            return this.Hash<T>(keyColumn, valueColumn, table, null);
        }

        public IDictionary<int, T> Hash<T>(string keyColumn, string valueColumn, string table, string where)
        {
            var query = string.Format("SELECT {0}, {1} FROM {2}", keyColumn, valueColumn, table);
            if (!string.IsNullOrEmpty(where)) query += " WHERE " + where;

            return Run(query, cmd =>
            {
                var hash = new Dictionary<int, T>();
                using (var reader = cmd.ExecuteReader())
                    while (reader.Read())
                    {
                        // Rows with a null key are skipped. A duplicate key makes Dictionary.Add
                        // throw ArgumentException, and the whole call fails.
                        if (reader[0] == null || reader[0] == DBNull.Value) continue;
                        // The key cast needs the first column to be a non-null int; a bigint or
                        // short column throws on unboxing.
                        hash.Add((int)reader[0], (T)GenericExtensions.IfNull<object>(reader[1], default(T)));
                    }
                return hash;
            });
        }

        public IList<T> List<T>(string column, string table)
        {
            // Passes null for where, so every row in the table is returned in reader order.
            return this.List<T>(column, table, null);
        }

        public IList<T> List<T>(string column, string table, string where)
        {
            var query = string.Format("SELECT {0} FROM {1}", column, table);
            if (!string.IsNullOrEmpty(where)) query += " WHERE " + where;

            return Run(query, cmd =>
            {
                var list = new List<T>();
                using (var reader = cmd.ExecuteReader())
                    while (reader.Read())
                        list.Add((T)GenericExtensions.IfNull<object>(reader[0], default(T)));
                return list;
            });
        }

        public IDbContext BeginWork()
        {
            return contextFactory();
        }
    }
}
