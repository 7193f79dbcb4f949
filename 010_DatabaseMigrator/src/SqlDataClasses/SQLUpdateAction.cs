/*
 * Describes columns as plain name, type and size strings. DBMLSchema gathers them from LINQ to SQL
 * mapping metadata, and SQLSchema gathers them from sys.columns. SQLUpdateAction pairs a current
 * column with an expected one and rates the change from those strings alone, without querying the
 * database.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using DatabaseMigrator.Classes.Schema;

namespace DatabaseMigrator.SqlDataClasses
{
	public enum Action
	{
		AddColumn,
		AlterColumn
	}

	public class SQLUpdateAction
	{
		public Action           action;
		public string           Table;
		public SqlDataColumn    Current;
		public SqlDataColumn    Expected;

		[SuppressMessage("ReSharper", "PossibleNullReferenceException")]
		public UpdateSafety     UpdateSafety
		{
			get
			{
				// No current column means an AddColumn action, which is rated Safe.
				if (Current == null) return SqlDataClasses.UpdateSafety.Safe;
				if (Current.DataType != Expected.DataType)
				{
					SQLIntTypes eType;
					// When both types are numeric, the change is Unsafe only if the current type
					// is wider or fractional where the expected one is not. When exactly one is
					// numeric it is Unsafe, and when neither is numeric it is Unknown.
					if (SqlConflictChecker.NumericDataType.TryParseNumericEnum(Current.DataType, out eType) && SqlConflictChecker.NumericDataType.TryParseNumericEnum(Expected.DataType, out eType))
					{
						if (Current.DataType.AreConflictingDataTypes(Expected.DataType))
							return SqlDataClasses.UpdateSafety.Unsafe;
						return SqlDataClasses.UpdateSafety.Safe;
					}
					if (SqlConflictChecker.NumericDataType.TryParseNumericEnum(Current.DataType, out eType) || SqlConflictChecker.NumericDataType.TryParseNumericEnum(Expected.DataType, out eType))
						return SqlDataClasses.UpdateSafety.Unsafe;
					return SqlDataClasses.UpdateSafety.Unknown;
				}

				if (Current.DataType == Expected.DataType)
				{
					if (Current.DataSize == Expected.DataSize)
						return SqlDataClasses.UpdateSafety.Safe;
					// When the types match, the sizes decide. A "max" target is Safe and shrinking
					// from "max" is Unsafe; otherwise the numbers decide, e.g. current 100 to
					// expected 50 is Unsafe and to 200 is Safe.
					if (Expected.DataSize == "max")
						return SqlDataClasses.UpdateSafety.Safe;
					if (Current.DataSize == "max")
						return SqlDataClasses.UpdateSafety.Unsafe;
					if (Int32.Parse(Expected.DataSize) < Int32.Parse(Current.DataSize))
						return SqlDataClasses.UpdateSafety.Unsafe;
					if (Int32.Parse(Expected.DataSize) >= Int32.Parse(Current.DataSize))
						return SqlDataClasses.UpdateSafety.Safe;
				}

				return SqlDataClasses.UpdateSafety.Unknown;
			}
		}

		public override string ToString()
		{
			// Prints like "AlterColumn Name nvarchar(50)" using SqlDataColumn.ToString.
			return action.ToString()+" "+Expected;
		}
	}

	public class SqlDataColumn
	{
		public string ColumnName;
		public string DataSize;
		public string DataType;

		public override string ToString()
		{
			// An empty size drops the parentheses, e.g. "Age int".
			return (ColumnName + " " + DataType) + (string.IsNullOrWhiteSpace(DataSize) ? "" : "(" + DataSize + ")");
		}
	}

	#region Schema Object

	/// <summary>
	/// Subclass constructors fill Columns for TableName.
	/// </summary>
	internal abstract class Schema
	{
		internal List<SqlDataColumn> Columns = new List<SqlDataColumn>();
		internal string              TableName;

		internal Schema(string TableName)
		{
			this.TableName = TableName;
		}
	}

	internal class DBMLSchema : Schema
	{
		internal DBMLSchema(System.Data.Linq.Mapping.MetaTable dboTblMetaData) : base(dboTblMetaData.TableName)
		{
			var props      = dboTblMetaData.RowType.PersistentDataMembers;

			// Members with an Association are relationships rather than stored columns.
			foreach (var p in props.Where(x => x.Association == null))
			{
				var name = p.MappedName;
				// Brackets from quoted mapped names are removed so the names can match
				// sys.columns.
				if (name.Contains("[") || name.Contains("]"))
				{
					name = name.Replace("[", "");
					name = name.Replace("]", "");
				}
				// Any name containing lowercase "tbl" is skipped with a console note; members with
				// no DbType are skipped silently.
				if (!name.Contains("tbl"))
				{
					if (string.IsNullOrWhiteSpace(p.DbType)) continue;
					// DbType text such as "NVarChar(50) NOT NULL" is cut at the first space to
					// "NVarChar(50)", then split into size "50" and type "nvarchar". A type with
					// no parentheses, like "Int NOT NULL", keeps its case as "Int".
					string dbType = p.DbType.Contains(" ") ? p.DbType.Substring(0, p.DbType.IndexOf(" ")) : p.DbType;
					string dbSize = "";
					if (dbType.Contains("("))
					{
						dbSize = System.Text.RegularExpressions.Regex.Match(dbType, @"(?<=\().+(?=\))").Value.ToLower();
						dbType = dbType.Substring(0, dbType.IndexOf("(")).ToLower();

					}
					Columns.Add(new SqlDataColumn
					{
						ColumnName = name,
						DataType   = dbType,
						DataSize   = dbSize
					});
				}
				else
					Console.WriteLine("Skipping " + dboTblMetaData.TableName + ":" + name);
			}
		}
	}

	internal class SQLSchema : Schema
	{
		private const string SQLTableMeta = @"select c.name as Column_Name, t.Name as Data_type, c.max_length as Data_Length from sys.columns c inner join sys.types t on c.system_type_id = t.system_type_id where c.object_id = object_id('{0}') and t.name <> 'sysname' order by c.name";

		internal SQLSchema(string tableName) : base(tableName)
		{
			// The table name goes into object_id as an escaped literal; rows come back ordered by
			// column name, with sysname rows excluded.
			var table = SqlAccess.GetTable(SQLTableMeta.Fill(tableName.EscapeSqlLiteral()));
			// An unknown table yields no rows and so no columns, which means every mapped column
			// later becomes an AddColumn.
			if(table.Rows.Count < 1) return;
			foreach (DataRow row in table.Rows)
			{
				var col = new SqlDataColumn
				{
					ColumnName = (string)row[0],
					DataType   = row[1].ToString().ToLower()
				};
				switch (col.DataType)
				{
					case "nvarchar":
					case "nchar":
						// Halved to characters, e.g. nvarchar max_length 100 gives size 50;
						// varbinary, varchar and char keep the byte length.
						short val = (short) row[2];
						if (val == -1)
							col.DataSize = "max";
						else
							col.DataSize = ((int)(val/2)).ToString();
						break;
					case "varbinary":
					case "varchar":
					case "char":
						short len = (short) row[2];
						col.DataSize = len == -1 ? "max" : len.ToString();
						break;
					case "ssma_timestamp":
						col.DataSize = "";
						break;
					// All other types, numeric ones included, get an empty size.
					default:
						col.DataSize = "";
						break;
				}
				Columns.Add(col);
			}
		}
		public class TableNotFoundException : Exception
		{
			public TableNotFoundException(string Table) : base("Could not find table: " + Table + " in database") { }
		}
	}
}
#endregion
