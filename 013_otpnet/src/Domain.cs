using System.Data.SqlClient;

namespace otpnet
{
    /// <summary>
    /// A domain is one company database: clients on the same domain share rooms and locks.
    /// </summary>
    public static class Domain
    {
        /// <summary>
        /// "server\instance\catalog" (lower case) from a SQL Server connection string; the server
        /// name comes first because clients look for the otpnet server on that machine.
        /// </summary>
        public static string From(string connectionString)
        {
            var builder = new SqlConnectionStringBuilder(connectionString);
            string source = (builder.DataSource ?? "").Split(',')[0];

            return (source + "\\" + builder.InitialCatalog).ToLower();
        }
    }
}
