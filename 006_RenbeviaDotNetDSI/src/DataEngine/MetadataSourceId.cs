/*
 * Picks the metadata kind passed to MakeNewMetadataResult. Values count up from 0 in order, from
 * Tables 0 to CatalogSchemaOnly 14, so inserting a member shifts them.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    public enum MetadataSourceID {
        Tables,
        CatalogOnly,
        SchemaOnly,
        TableTypeOnly,
        TablePrivileges,
        Columns,
        ColumnPrivileges,
        ForeignKeys,
        PrimaryKeys,
        SpecialColumns,
        Statistics,
        Procedures,
        ProcedureColumns,
        TypeInfo,
        CatalogSchemaOnly
    }
}
