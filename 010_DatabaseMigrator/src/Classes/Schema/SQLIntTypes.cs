/*
 * Numeric SQL Server type names understood by the conflict checks; UNKNOWN marks an unmatched
 * name.
 */
namespace DatabaseMigrator.Classes.Schema
{
	internal enum SQLIntTypes
	{
		UNKNOWN    = 0,
		TinyInt    = 1,
		SmallInt   = 2,
		Int        = 3,
		BigInt     = 4,
		Real       = 5,
		SmallMoney = 6,
		Float      = 7,
		Money      = 8
	}
}
