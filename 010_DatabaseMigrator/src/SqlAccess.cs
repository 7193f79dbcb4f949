/*
 * Runs SQL text against SQL Server through one static connection string, opening a new connection
 * for each call and disposing it before the call returns. Each public helper sets the command text
 * inside a delegate. One of the UseSQLCommand overloads invokes that delegate after opening the
 * connection and attaching it to the command.
 */
using System;
using System.Data;
using System.Data.SqlClient;

namespace DatabaseMigrator
{
	internal static class SqlAccess
	{
		/// <summary>
		/// Shared by every caller; the Updater constructor assigns it, and it must be set before
		/// any query runs.
		/// </summary>
		internal static string SQLConnectionString;

		internal static void RunSQL(string script)
		{
			UseSQLCommand(cmd =>
			              {
				              cmd.CommandText = script;
				              cmd.ExecuteNonQuery();
			              });
		}

		internal static T GetField<T>(string script)
		{
			return UseSQLCommand(cmd =>
			                     {
				                     cmd.CommandText = script;
				                     return (T)cmd.ExecuteScalar();
			                     });
		}

		internal static DataTable GetTable(string script)
		{
			var tbl = new DataTable();
			UseSQLCommand(cmd =>
			              {
				              cmd.CommandText = script;
				              tbl.Load(cmd.ExecuteReader());
			              });
			return tbl;
		}

		private static T UseSQLCommand<T>(Func<SqlCommand, T> predicate)
		{
			using (var con = new SqlConnection(SQLConnectionString))
				using (var cmd = new SqlCommand())
				{
					con.Open();
					cmd.Connection = con;
					return predicate(cmd);
				}
		}

		private static void UseSQLCommand(Action<SqlCommand> predicate)
		{
			using (var con = new SqlConnection(SQLConnectionString))
				using (var cmd = new SqlCommand())
				{
					con.Open();
					cmd.Connection = con;
					predicate(cmd);
				}
		}
	}
}
