/*
 * Finds the column changes needed to make each live SQL Server table match a LINQ to SQL
 * DataContext. The entity types come from the context's Table<T> properties, and for each one
 * SQLSchema and DBMLSchema are built. Every mapped column is then looked up in the live table. A
 * missing column yields AddColumn, and a differing type or a too-small size yields AlterColumn.
 * Columns present only in SQL produce nothing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Linq;
using DatabaseMigrator.Classes.Schema;

namespace DatabaseMigrator.SqlDataClasses
{
	internal static class SchemaComparer
	{

		/// <summary>
		/// Compares the schemas of each table in the database against our SQLServer
		/// </summary>
		/// <typeparam name="DB">The database with all the tables you want to compare</typeparam>
		internal static List<SQLUpdateAction> CheckDatabase<DB>(ProgressDelegate callback) where DB : DataContext, new()
		{
			var actions = new List<SQLUpdateAction>();

			using (var db = new DB())
			{
				if(callback != null)
					callback("Gathering Tables", 0);
				List<Type> tables = GetTablesInDB(db);
				if (callback != null)
					callback("Enumerationg Tables", 0);
				// Progress counts tables from 1, so four tables report 25, 50, 75 and 100 percent.
				double i = 1;
				var totalCount = tables.Count();
				foreach (Type table in tables)
				{
					if (callback != null)
						callback("Checking table: " + table.Name + " ", Math.Round((i++/totalCount*100),0));
					List<SQLUpdateAction> errors = CheckTable(db, table);
					if (errors.Any())
						actions.AddRange(errors);

				}
			}

			if (callback != null)
				callback("Finisehd", 100);

			return actions;
		}

		private static List<Type> GetTablesInDB(DataContext db)
		{
			// Reads the public properties typed Table<T> via reflection and returns each T.
			return db.GetType().GetProperties()
					.Where(x => x.PropertyType.IsGenericType && x.PropertyType.GetGenericTypeDefinition() == typeof(Table<>) &&
								x.PropertyType.GetGenericArguments().Any())
					.Select(x => x.PropertyType.GetGenericArguments()[0]).ToList();
		}

		private static List<SQLUpdateAction> CheckTable(DataContext db, Type table)
		{
			var dboTblMetaData = db.Mapping.GetTable(table);
			var sqlSchema      = new SQLSchema(dboTblMetaData.TableName);

			var dbml           = new DBMLSchema(dboTblMetaData);
			var changes        = GetChangesNeeded(dbml, sqlSchema);
			return changes;
		}

		private static List<SQLUpdateAction> GetChangesNeeded(DBMLSchema dbmlTable, SQLSchema sqlTable)
		{
			var result = new List<SQLUpdateAction>();
			foreach (var dbmlColumn in dbmlTable.Columns)
			{
				// Names match case-insensitively, and the first match wins.
				var matchingColumnInSql = sqlTable.Columns.FirstOrDefault(x => x.ColumnName.ToLower() == dbmlColumn.ColumnName.ToLower());
				if (matchingColumnInSql != null)
				{
					//EH...timestamps are odd (microsoft)...they create a system generated unique row ID and create a timestamp field for you when you ask for a timestamp
					//instead, we'll use rowversion to create the column manually.
					var isTimeStampConflict = matchingColumnInSql.DataType.ToLower() == "timestamp" && dbmlColumn.DataType.ToLower() == "rowversion";
					if (!isTimeStampConflict)
					{
						// A differing type always yields AlterColumn, whatever the sizes.
						if (matchingColumnInSql.DataType.ToLower() != dbmlColumn.DataType.ToLower())
						{
							result.Add(new SQLUpdateAction
							{
								Table    = sqlTable.TableName,
								Current  = matchingColumnInSql,
								Expected = dbmlColumn,
								action   = Action.AlterColumn
							});
						}
						else if (!string.IsNullOrWhiteSpace(dbmlColumn.DataSize) && matchingColumnInSql.DataSize.ToLower() != dbmlColumn.DataSize.ToLower())
						{
							if (matchingColumnInSql.DataSize.AreConflictingSizes(dbmlColumn.DataSize))
							{
								result.Add(new SQLUpdateAction
								{
									Table    = sqlTable.TableName,
									Current  = matchingColumnInSql,
									Expected = dbmlColumn,
									action   = Action.AlterColumn
								});
							}
						}
					}
				}
				else
				{
					// Current stays null here, which UpdateSafety rates Safe.
					result.Add(new SQLUpdateAction
					{
						Table    = sqlTable.TableName,
						Expected = dbmlColumn,
						action   = Action.AddColumn
					});
				}
			}
			return result;
		}
	}
}
