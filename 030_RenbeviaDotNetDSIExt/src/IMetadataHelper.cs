namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Provides a list of catalog, schema, and table names.
    /// </summary>
    public interface IMetadataHelper
    {
        /// <summary>
        /// Returns true if there is a next table, false otherwise.
        /// out parameters provide the next catalog, schema, and table name. If no catalog, schema or table name applies, catalog,
        /// schema or table should be null.
        /// </summary>
        /// <param name="catalog">The next catalog name, if one exists</param>
        /// <param name="schema">The next schema name, if one exists</param>
        /// <param name="table">The next table name</param>
        bool GetNextTable(out string catalog, out string schema, out string table);
    }
}
