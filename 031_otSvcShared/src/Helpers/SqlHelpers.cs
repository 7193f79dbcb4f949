/*
 * Finds a local SQL Server instance whose Windows-authenticated connection opens on the
 * PelriNorPro catalog, and runs single-value queries against it. GetLocalConnection tries one
 * named instance first, then each instance the enumeration lists for this computer. It caches the
 * working connection string in connString so later calls skip the search. DLookup builds a SELECT
 * from its arguments and returns the first column of the first row.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.Sql;
using System.Collections.Generic;

namespace otSvcShared.Helpers
{
    internal class SqlHelpers
    {
        private static string connString = "";

        /// <summary>
        /// Tries the named instance first, then scans local instances for one whose default
        /// database is pelrinorpro; the first match is cached.
        /// </summary>
        private static SqlConnection GetLocalConnection()
        {
            if (connString != "")
                return new SqlConnection(connString);

            var computerName = Environment.GetEnvironmentVariable("COMPUTERNAME");
            var instanceName = "DormetroSystems";
            var cstr = "Data Source=LocalHost\\{0};Initial Catalog=PelriNorPro;Trusted_Connection=true;Connect Timeout=10;MultipleActiveResultSets=true;";
            var conn = new SqlConnection(String.Format(cstr, instanceName));

            // IsOtpInstance opens and closes the connection, so a candidate is probed first and
            // then returned unopened.
            if (!IsOtpInstance(conn))
            {
                var sources = SqlDataSourceEnumerator.Instance.GetDataSources();
                var instances = new List<string>();
                foreach (DataRow source in sources.Rows)
                {
                    // Only rows whose server name equals this computer's name are kept as
                    // candidates.
                    if (source["ServerName"].ToString() == computerName)
                        instances.Add(source["InstanceName"].ToString());
                }

                foreach (var i in instances)
                {
                    conn = new SqlConnection(String.Format(cstr, i));
                    if (IsOtpInstance(conn))
                    {
                        instanceName = i;
                        break;
                    }

                    // Null marks a failed candidate. It remains null only if no later instance
                    // matches, and then nothing is cached, so the next call searches again.
                    conn = null;
                }
            }

            if (conn != null)
                connString = String.Format(cstr, instanceName);

            return conn;
        }

        internal static object DLookup(string field, string table, string where)
        {
            object result = null;

            var connection = GetLocalConnection();
            connection.Open();

            var sql = "";
            // An empty where omits the clause; the field, table and condition are inserted into
            // the SQL text exactly as given.
            if (where != "")
                sql = string.Format("SELECT {0} FROM {1} WHERE {2}", field, table, where);
            else
                sql = string.Format("SELECT {0} FROM {1}", field, table);

            var cmd = new SqlCommand(sql, connection);
            // ExecuteScalar returns null when the query yields no rows, and DBNull for a NULL
            // value.
            result = cmd.ExecuteScalar();

            cmd.Dispose();
            connection.Close();
            connection.Dispose();

            return result;
        }

        private static Boolean IsOtpInstance(SqlConnection conn)
        {
            Boolean result = false;
            // Any failure to open, such as a missing instance or the 10-second connect timeout,
            // leaves the result false.
            try
            {
                conn.Open();
                result = conn.Database.ToLower() == "pelrinorpro";
                conn.Close();
            }
            catch (Exception) { }

            return result;
        }
    }
}
