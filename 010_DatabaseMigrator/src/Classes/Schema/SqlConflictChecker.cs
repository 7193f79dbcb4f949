/*
 * Decides whether a column's current size or numeric type is narrower than a target one. A size is
 * text that is either "max" or an integer. A type goes through NumericDataType, which maps a name
 * to an SQLIntTypes value, a byte width and whether fractions fit. Parsing throws for any other
 * type name, so UpdateSafety tests both names with TryParseNumericEnum before comparing them.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace DatabaseMigrator.Classes.Schema
{
	internal static class SqlConflictChecker
	{
		/// <summary>
		/// True when the SQL size is smaller than the mapped size, e.g. "50" against "100" gives 50
		/// &lt; 100, a conflict. An SQL "max" never conflicts, and a mapped "max" conflicts with
		/// any numeric SQL size. Text that is neither "max" nor a number makes Int32.Parse throw.
		/// </summary>
		internal static bool AreConflictingSizes(this string sqlDataSize, string dbmlDataSize)
		{
			string sqlsize = sqlDataSize.ToLower();
			string dbmlsize = dbmlDataSize.ToLower();
			if (sqlsize == "max")
				return false;
			if (dbmlsize == "max")
				return true;
			if (Int32.Parse(sqlsize) < Int32.Parse(dbmlsize))
				return true;

			return false;
		}

		/// <summary>
		/// A conflict occurs when the source is wider or holds fractions the target cannot. For
		/// example, int to smallint is 4 &gt; 2 bytes, and money to bigint is 8 = 8 bytes but money
		/// allows fractions, while real to float passes. Both names must be numeric or From throws.
		/// </summary>
		internal static bool AreConflictingDataTypes(this string from, string to)
		{
			NumericDataType fromEnum = NumericDataType.From(from.ToLower());
			NumericDataType toEnum   = NumericDataType.From(to.ToLower());
			if (fromEnum.Bytes > toEnum.Bytes)
				return true;
			if (fromEnum.AllowsDoubles && !toEnum.AllowsDoubles)
				return true;
			return false;
		}

		internal class NumericDataType
		{
			internal bool        IsNumericType { get; set; }
			internal SQLIntTypes type;

			/// <summary>
			/// Non-throwing wrapper over ParseNumericEnum; on failure it yields UNKNOWN and false.
			/// </summary>
			internal static bool TryParseNumericEnum(string type, out SQLIntTypes outType)
			{
				try
				{
					outType = ParseNumericEnum(type);
					return true;
				}
				catch (Exception)
				{
					outType = SQLIntTypes.UNKNOWN;
					return false;
				}
			}

			[SuppressMessage("ReSharper", "SwitchStatementMissingSomeCases")]
			internal static SQLIntTypes ParseNumericEnum(string type)
			{
				var returnType = SQLIntTypes.UNKNOWN;
				switch (type.ToLower())
				{
					case "tinyint":
						returnType = SQLIntTypes.TinyInt;
						break;
					case "smallint":
						returnType = SQLIntTypes.SmallInt;
						break;
					case "int":
						returnType = SQLIntTypes.Int;
						break;
					case "bigint":
						returnType = SQLIntTypes.BigInt;
						break;
					case "real":
						returnType = SQLIntTypes.Real;
						break;
					case "smallmoney":
						returnType = SQLIntTypes.SmallMoney;
						break;
					case "float":
						returnType = SQLIntTypes.Float;
						break;
					case "money":
						returnType = SQLIntTypes.Money;
						break;
				}

				// Unlisted names leave UNKNOWN and throw here, so From never builds an instance
				// whose Bytes is 0.
				if (returnType == SQLIntTypes.UNKNOWN)
					throw new Exception("Could not parse sql data type : " + type + "to sql int type");
				return returnType;
			}

			internal static NumericDataType From(string type)
			{
				return new NumericDataType(ParseNumericEnum(type));
			}

			private NumericDataType(SQLIntTypes type)
			{
				this.type = type;
			}

			internal int Bytes
			{
				get
				{
					switch (type)
					{
						case SQLIntTypes.TinyInt:
							return 1;
						case SQLIntTypes.SmallInt:
							return 2;
						case SQLIntTypes.Int:
						case SQLIntTypes.Real:
						case SQLIntTypes.SmallMoney:
							return 4;
						case SQLIntTypes.BigInt:
						case SQLIntTypes.Float:
						case SQLIntTypes.Money:
							return 8;
						default:
							return 0;
					}
				}
			}

			///<summary>
			/// If true, this SQLIntType will allow floating point numbers to be inputted
			///</summary>
			internal bool AllowsDoubles
			{
				get
				{
					switch (type)
					{
						case SQLIntTypes.TinyInt:
						case SQLIntTypes.SmallInt:
						case SQLIntTypes.Int:
						case SQLIntTypes.BigInt:
							return false;
						default:
							return true;
					}
				}
			}
		}
	}
}
