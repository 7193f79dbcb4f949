/*
 * How risky an SQLUpdateAction is, as computed by its UpdateSafety property.
 */
namespace DatabaseMigrator.SqlDataClasses
{
	public enum UpdateSafety
	{
		Safe,
		Unsafe,
		Unknown
	}
}
