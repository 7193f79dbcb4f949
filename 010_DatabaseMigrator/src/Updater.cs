/*
 * Public entry point. The constructor sets the shared connection string, GetDifferences runs
 * SchemaComparer on a thread-pool task, and RunDatabaseUpdates applies the returned actions one by
 * one. Each action captures the create scripts of the indexes on its column, drops those indexes,
 * runs its ALTER TABLE, and then re-creates them whatever the outcome. Progress and per-action
 * results go to optional callbacks.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Data.SqlClient;
using System.Reflection;
using System.Threading.Tasks;
using DatabaseMigrator.Properties;
using DatabaseMigrator.SqlDataClasses;

namespace DatabaseMigrator
{
	public delegate void ProgressActionDelegate(SQLUpdateAction sender, string Message, double currentPercent);

	public delegate void ProgressDelegate(string Message, double currentPercent);

	public class Updater
	{
		/// <summary>
		/// Table and column are inserted as given, without quoting.
		/// </summary>
		private const string alterQuery  = "alter table {0} alter column {1} {2}";
		private const string createQuery = "alter table {0} add {1} {2}";
		private const string dropIndex   = "drop index {0} on {1}";

		/// <summary>Query at https://stackoverflow.com/questions/765867/list-all-the-index-on-a-table-column-in-sql-server
		/// </summary>
		private const string GetIndexesForColumn = @"
			SELECT 
				 IndexName = ind.name
			FROM 
				 sys.indexes ind 
			INNER JOIN 
				 sys.index_columns ic ON  ind.object_id = ic.object_id and ind.index_id = ic.index_id 
			INNER JOIN 
				 sys.columns col ON ic.object_id = col.object_id and ic.column_id = col.column_id 
			INNER JOIN 
				 sys.tables t ON ind.object_id = t.object_id 
			WHERE 
				 t.name = '{0}'
				 AND col.name = '{1}'
			";

		public Updater(string SQLConnectionString)
		{
			if (string.IsNullOrWhiteSpace(SQLConnectionString))
			{
				throw new ArgumentNullException("Sql Connection string cannot be null");
			}

			// SqlAccess keeps one static string, so the most recently constructed Updater decides
			// which server every instance uses.
			SqlAccess.SQLConnectionString = SQLConnectionString;
		}

		public async Task<List<SQLUpdateAction>> GetDifferences<DB>(ProgressDelegate callback) where DB : DataContext, new()
		{
			return await Task.Run(() => SchemaComparer.CheckDatabase<DB>(callback));
		}

		public void RunDatabaseUpdates(List<SQLUpdateAction> dbUpdates, ProgressActionDelegate callback)
		{
			// Percent is reported after each action from a 1-based count, e.g. three actions give
			// 33.3, 66.7 and 100.
			double i = 1;
			foreach (SQLUpdateAction action in dbUpdates)
			{
				string Error;
				if (AttemptUpdateAction(action, out Error))
				{
					if (callback != null)
						callback(action, action.Expected + " updated successfully.", i/dbUpdates.Count*100);
				}
				else
				{
					if (callback != null)
						callback(action, action.Expected + " failed to update: " + Error, i/dbUpdates.Count*100);
				}
				i++;
			}
		}

		private bool AttemptUpdateAction(SQLUpdateAction action, out string Error)
		{
			// "dbo." is stripped because sys.tables.name holds the bare table name.
			DataTable           indexes           = SqlAccess.GetTable(GetIndexesForColumn.Fill(action.Table.Replace("dbo.", string.Empty).EscapeSqlLiteral(), action.Expected.ColumnName.EscapeSqlLiteral()));
			List<string>        indexCreateQueries = new List<string>();
			string              query             = "";
			// The type text mirrors SqlDataColumn.ToString, e.g. "nvarchar(50)", with no
			// parentheses when the size is empty.
			if (action.action == SqlDataClasses.Action.AddColumn)
				query = createQuery.Fill(action.Table, action.Expected.ColumnName, action.Expected.DataType + (string.IsNullOrWhiteSpace(action.Expected.DataSize) ? "" : "(" + action.Expected.DataSize + ")"));
			else
				query = alterQuery.Fill(action.Table, action.Expected.ColumnName, action.Expected.DataType + (string.IsNullOrWhiteSpace(action.Expected.DataSize) ? "" : "(" + action.Expected.DataSize + ")"));

			try
			{
				foreach (DataRow index in indexes.Rows)
				{
					string indexName = (string) index["IndexName"];
					// The create script is fetched before the drop, since the index definition can
					// no longer be read once the index is gone.
					string createIndexQuery = SqlAccess.GetField<string>(Resources.GetSQLCreateIndexQuery.Fill(indexName.EscapeSqlLiteral()));
					SqlAccess.RunSQL(dropIndex.Fill(indexName.QuoteSqlIdentifier(), action.Table));
					indexCreateQueries.Add(createIndexQuery);
				}

				SqlAccess.RunSQL(query);
				Error = "";
				return true;
			}
			catch (SqlException e)
			{
				Error = e.ToString();
				return false;
			}
			catch (Exception e)
			{
				Error = "Unknown Error when making changes: " + e;
				return false;
			}
			finally
			{
				foreach (string createQuery in indexCreateQueries)
				{
					SqlAccess.RunSQL(createQuery);
				}
			}
		}
	}
}
