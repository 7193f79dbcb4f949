/*
 * Builds the column descriptions (type, tag, label, name, size, nullability, searchability and
 * updatability) for catalog metadata result sets, one fixed layout per MetadataSourceID.
 * CreateMetadataColumns is the entry point: it checks the statement, then switches on the ID to a
 * private builder that returns a new list in result-set column order. Builders that describe names
 * or users read limits from the statement's connection through GetMaxLength, which turns a
 * reported 0 into 1024, and use them as string column sizes; the type-info builder needs no
 * connection. The class has no fields, so calls share no state and may come in any order. The five
 * table-related IDs share one builder, which differs between them only in each column's IsNull
 * flag.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Factory for creating DSIMetadataColumn objects.
    /// </summary>
    internal static class DSIMetadataColumnFactory
    {
        /// <summary>
        /// Create the metadata columns for the given metadata ID.
        /// Infers all the information about the columns based on the
        /// given metadata ID.
        /// </summary>
        /// <param name="statement">statement object</param>
        /// <param name="metadataSourceID">The metadata ID that the metadata columns are for</param>
        /// <returns>A list containing the metadata columns for the given metadata ID</returns>
        public static IList<DSIMetadataColumn> CreateMetadataColumns(IStatement statement
                                                                   , MetadataSourceID metadataSourceID)
        {
            // The statement is checked before the switch, so it must be non-null even for
            // TypeInfo, whose builder never touches it. Every other builder reads
            // statement.Connection on its first lines, so this check is the only guard in front of
            // those dereferences.
            Utilities.NullCheck("statement", statement);

            // Each case builds and returns a fresh list of fresh column objects; nothing is
            // cached. Two calls with the same ID therefore give separate objects with the same
            // settings, and a caller that changes one list's columns does not affect later calls.
            switch (metadataSourceID)
            {
                // Eight columns, from TABLE_CAT through IS_GRANTABLE, sized from catalog, schema,
                // table, column and user-name limits.
                case MetadataSourceID.ColumnPrivileges:
                    return CreateColumnPrivilegesMetadata(statement);

                // Nineteen columns, the longest layout that reads connection limits; it ends with
                // USER_DATA_TYPE.
                case MetadataSourceID.Columns:
                    return CreateColumnsMetadata(statement);

                // Fourteen columns: a primary-key half and a foreign-key half with the same
                // limits, then key sequence, rules, key names and deferrability.
                case MetadataSourceID.ForeignKeys:
                    return CreateForeignKeysMetadata(statement);

                // Six columns that reuse the PRIMARY_KEY_* tags from the foreign-key layout under
                // unprefixed labels.
                case MetadataSourceID.PrimaryKeys:
                    return CreatePrimaryKeysMetadata(statement);

                // Nineteen columns, read with the procedure-name limit where table layouts use the
                // table-name limit.
                case MetadataSourceID.ProcedureColumns:
                    return CreateProcedureColumnsMetadata(statement);

                // Eight columns; no column-name limit is read for this layout.
                case MetadataSourceID.Procedures:
                    return CreateProceduresMetadata(statement);

                // Eight columns sized only from the column-name limit, since it has no catalog,
                // schema or table column.
                case MetadataSourceID.SpecialColumns:
                    return CreateSpecialColumnsMetadata(statement);

                // Thirteen columns, the only layout that also reads the identifier limit, used for
                // INDEX_QUALIFIER.
                case MetadataSourceID.Statistics:
                    return CreateStatisticsMetadata(statement);

                // Seven columns, the same as the column-privileges layout without COLUMN_NAME, and
                // with different nullability on TABLE_NAME and IS_GRANTABLE.
                case MetadataSourceID.TablePrivileges:
                    return CreateTablePrivilegesMetadata(statement);

                // These five IDs fall through to one builder, so they always get the same five
                // columns in the same order with the same sizes. The ID is passed on only so
                // CreateTablesMetadata can choose each column's IsNull flag; for example
                // CatalogOnly leaves IsNull false on TABLE_CAT alone.
                case MetadataSourceID.Tables:
                case MetadataSourceID.CatalogOnly:
                case MetadataSourceID.SchemaOnly:
                case MetadataSourceID.TableTypeOnly:
                case MetadataSourceID.CatalogSchemaOnly:
                    return CreateTablesMetadata(statement, metadataSourceID);

                // The only branch that does not pass the statement, so every size in its layout is
                // a fixed constant and no connection property is read.
                case MetadataSourceID.TypeInfo:
                    return CreateTypeInfoMetadata();

                // Any value without a case above, including an integer cast to MetadataSourceID
                // that matches no named member, reaches here. The method throws the exception
                // built from the INVALID_METADATA_ID resource instead of returning, so callers
                // never receive a null or empty list.
                default:
                    throw ExceptionBuilder.CreateException(
                        Renbevia.DotNetDSI.Properties.Resources.INVALID_METADATA_ID);
            }
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the 
        /// SQLColumnPrivileges function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLColumnPrivileges</returns>
        private static IList<DSIMetadataColumn> CreateColumnPrivilegesMetadata(IStatement in_statement)
        {
            // Columns are appended in result-set order and the list holds no separate ordinal, so
            // the order of the blocks below is the column order of the result; moving a block
            // moves that column.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            // Only the connection is used from the statement; it supplies the name-length limits
            // that become column sizes.
            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            // All limits are read before any column is built, one GetProperty call each. A
            // connection that reports 0 for a limit gets 1024 from GetMaxLength, so with no limits
            // set every name column below is 1024 characters wide.
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);
            // One user-name limit sizes both GRANTOR and GRANTEE, so the two columns always have
            // the same width.
            ushort userNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_USER_NAME_LEN);

            # region Metadata column set-up

            // The same local is reused for every column, so each block must start with a new
            // DSIMetadataColumn; setting properties without it would alter the column already
            // added to the list. Every column in this layout is a read-only WVarChar with
            // PredicateNone searchability.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            // Catalog, schema, table, grantor and grantability are Nullable here; COLUMN_NAME,
            // GRANTEE and PRIVILEGE are NoNulls.
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_CAT";
            // In this builder Name is a literal that repeats the Label text, while later builders
            // copy it from Label; either way the two match, so a rename here has to change both
            // strings.
            column.Name = "TABLE_CAT";
            // Widening from ushort to uint cannot overflow. A catalog limit reported as 0 gives a
            // size of 1024; a limit of 128 gives 128.
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_SCHEM";
            column.Name = "TABLE_SCHEM";
            // The schema limit is read separately from the catalog limit, so the two columns may
            // differ in width, for example 128 and 1024 if only the catalog limit is set.
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.TABLE_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_NAME";
            column.Name = "TABLE_NAME";
            // TABLE_NAME is Nullable in this layout, unlike the NoNulls TABLE_NAME of the
            // table-privileges layout.
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_NAME);
            // COLUMN_NAME is the first NoNulls column in this layout; the catalog, schema and
            // table columns before it are all Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_NAME";
            column.Name = "COLUMN_NAME";
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.GRANTOR);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "GRANTOR";
            column.Name = "GRANTOR";
            // GRANTOR is Nullable while GRANTEE below, with the same size, is NoNulls.
            column.Size = (uint)userNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.GRANTEE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "GRANTEE";
            column.Name = "GRANTEE";
            column.Size = (uint)userNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIVILEGE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PRIVILEGE";
            column.Name = "PRIVILEGE";
            // PRIVILEGE is a fixed 32 characters, not a connection limit, so it stays 32 whatever
            // the connection reports.
            column.Size = 32;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.ISGRANTABLE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "IS_GRANTABLE";
            column.Name = "IS_GRANTABLE";
            // IS_GRANTABLE is fixed at 3 characters and Nullable in this layout; the
            // table-privileges layout gives its IS_GRANTABLE column the same size but NoNulls.
            column.Size = 3;
            metadataColumns.Add(column);

            # endregion

            // Eight columns, with the five name-like columns sized from connection limits and the
            // last two fixed.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLColumns function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result set
        /// of SQLColumns</returns>
        private static IList<DSIMetadataColumn> CreateColumnsMetadata(IStatement in_statement)
        {
            // Appended in result-set order; block order is column order, as in the other builders.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            // Catalog, schema, table and column limits are read once here; each becomes 1024 when
            // the connection reports 0.
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);

            # region Metadata column set-up

            // Every column in this layout is read-only with PredicateNone searchability; the
            // blocks differ in type, tag, label, nullability and, for strings, size. Each block
            // needs its own new DSIMetadataColumn because the local is reused.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_CAT";
            // Name is copied from Label, so the two always match; changing the Label string
            // renames both.
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.TABLE_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_NAME);
            // COLUMN_NAME is NoNulls, while the catalog, schema and table columns before it are
            // Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            // Numeric columns here set no Size in this file. Their second CreateTypeMetadata
            // argument is true for every numeric column of this layout except USER_DATA_TYPE at
            // the end, which passes false.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DATA_TYPE);
            // DATA_TYPE, TYPE_NAME, NULLABLE, SQL_DATA_TYPE and ORDINAL_POSITION are the NoNulls
            // columns after COLUMN_NAME; the other descriptive columns are Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.DATA_TYPE_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TYPE_NAME";
            column.Name = column.Label;
            // TYPE_NAME uses a fixed 128 rather than a connection limit; the same 128 is used for
            // TYPE_NAME in the procedure-column, special-column and type-info layouts.
            column.Size = 128;
            metadataColumns.Add(column);

            // COLUMN_SIZE and BUFFER_LENGTH are Integer while DECIMAL_DIGITS and NUM_PREC_RADIX
            // that follow are SmallInt.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.COLUMN_SIZE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_SIZE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.BUFFER_LENGTH);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "BUFFER_LENGTH";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DECIMAL_DIGITS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DECIMAL_DIGITS";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.NUM_PREC_RADIX);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NUM_PREC_RADIX";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.NULLABLE);
            // NULLABLE, a SmallInt, is NoNulls, whereas IS_NULLABLE further down is a Nullable
            // string.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NULLABLE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.REMARKS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "REMARKS";
            column.Name = column.Label;
            // REMARKS is capped at 254 characters, the same size used for REMARKS in every layout
            // that has it.
            column.Size = 254;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_DEF);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_DEF";
            column.Name = column.Label;
            // COLUMN_DEF allows 4000 characters, the largest fixed size in this class; the
            // procedure-column layout uses the same value.
            column.Size = 4000;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SQL_DATA_TYPE);
            // SQL_DATA_TYPE is NoNulls while SQL_DATETIME_SUB right after it is Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SQL_DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SQL_DATETIME_SUB);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SQL_DATETIME_SUB";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // CHAR_OCTET_LENGTH is Integer and Nullable; ORDINAL_POSITION after it is Integer but
            // NoNulls.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.CHAR_OCTET_LENGTH);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "CHAR_OCTET_LENGTH";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.ORDINAL_POSITION);
            // ORDINAL_POSITION here is an Integer and NoNulls; the statistics layout declares its
            // ORDINAL_POSITION as a Nullable SmallInt.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "ORDINAL_POSITION";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.IS_NULLABLE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "IS_NULLABLE";
            column.Name = column.Label;
            // IS_NULLABLE is a string sized 254 like REMARKS, and is itself Nullable.
            column.Size = 254;
            metadataColumns.Add(column);

            // The only column in this layout built with false as the second CreateTypeMetadata
            // argument. It is Nullable here, while the type-info layout declares USER_DATA_TYPE
            // NoNulls.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, false)
                , MetadataSourceColumnTag.USER_DATA_TYPE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "USER_DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            # endregion

            // Nineteen columns, from TABLE_CAT through USER_DATA_TYPE.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLForeignKeys function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLForeignKeys</returns>
        private static IList<DSIMetadataColumn> CreateForeignKeysMetadata(IStatement in_statement)
        {
            // Appended in result-set order: primary-key side, foreign-key side, then key sequence,
            // rules, key names and deferrability.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            // The same four limits size both halves, so a primary-key column and its foreign-key
            // counterpart always have equal widths.
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);

            # region Metadata column set-up

            // The primary-key half uses the PRIMARY_KEY_* tags and PK-prefixed labels; each block
            // needs a new DSIMetadataColumn because the local is reused.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PKTABLE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PKTABLE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME);
            // Table and column names are NoNulls on both sides of the key; catalogs and schemas
            // are Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PKTABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_COLUMN_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PKCOLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            // The foreign-key half repeats the primary-key half block for block with FOREIGN_KEY_*
            // tags and FK-prefixed labels, reusing the catalog, schema, table and column limits.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.FOREIGN_KEY_CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FKTABLE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.FOREIGN_KEY_SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FKTABLE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.FOREIGN_KEY_TABLE_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FKTABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.FOREIGN_KEY_COLUMN_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FKCOLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            // KEY_SEQ is NoNulls; the other numeric columns in this layout, UPDATE_RULE,
            // DELETE_RULE and DEFERRABILITY, are Nullable.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.KEY_SEQ);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "KEY_SEQ";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // UPDATE_RULE and DELETE_RULE share one shape, a Nullable SmallInt built with true as
            // the second CreateTypeMetadata argument, and differ only in tag and label.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.FOREIGN_KEY_UPDATE_RULE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "UPDATE_RULE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.FOREIGN_KEY_DELETE_RULE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DELETE_RULE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // FK_NAME and PK_NAME take the column-name limit as their size, so with a reported
            // limit of 0 both are 1024 characters wide.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.FOREIGN_KEY_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FK_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PK_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DEFERRABILITY);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DEFERRABILITY";
            column.Name = column.Label;
            metadataColumns.Add(column);

            # endregion

            // Fourteen columns, from PKTABLE_CAT through DEFERRABILITY.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLPrimaryKeys function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLPrimaryKeys</returns>
        private static IList<DSIMetadataColumn> CreatePrimaryKeysMetadata(IStatement in_statement)
        {
            // Appended in result-set order, six columns in all.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            // Catalog, schema, table and column limits, each 1024 when the connection reports 0.
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);

            # region Metadata column set-up

            // The tags are the PRIMARY_KEY_* values from the foreign-key layout while the labels
            // are the unprefixed TABLE_CAT, TABLE_SCHEM, TABLE_NAME and COLUMN_NAME; tag and label
            // are set independently, so changing one leaves the other as it is.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME);
            // TABLE_NAME and COLUMN_NAME are NoNulls; catalog and schema are Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_COLUMN_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            // KEY_SEQ has the same type and nullability as in the foreign-key layout.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.KEY_SEQ);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "KEY_SEQ";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIMARY_KEY_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PK_NAME";
            column.Name = column.Label;
            // PK_NAME is sized from the column-name limit, as in the foreign-key layout.
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            # endregion

            // Six columns, from TABLE_CAT through PK_NAME.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLProcedureColumns function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLProcedureColumns</returns>
        private static IList<DSIMetadataColumn> CreateProcedureColumnsMetadata(IStatement in_statement)
        {
            // Appended in result-set order; the layout mirrors the SQLColumns one with
            // procedure-specific leading columns.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            // The procedure-name limit takes the place the table-name limit has in table layouts;
            // it becomes 1024 when the connection reports 0.
            ushort maxProcNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_PROCEDURE_NAME_LEN);
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);

            # region Metadata column set-up

            // The CATALOG_NAME and SCHEMA_NAME tags are reused under PROCEDURE_CAT and
            // PROCEDURE_SCHEM labels, so the tag is shared with the table layouts while the label
            // differs.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PROCEDURE_NAME);
            // PROCEDURE_NAME is Nullable here, while the procedures layout declares its
            // PROCEDURE_NAME NoNulls.
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxProcNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_NAME);
            // COLUMN_NAME is NoNulls, as in the SQLColumns layout.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            // COLUMN_TYPE carries the PROCEDURE_COLUMN_TYPE tag, a NoNulls SmallInt that has no
            // counterpart in the SQLColumns layout.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.PROCEDURE_COLUMN_TYPE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // From DATA_TYPE to IS_NULLABLE every column has the same type, size and nullability
            // as its counterpart in CreateColumnsMetadata, so a change to one of these blocks
            // usually needs the matching change there.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DATA_TYPE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.DATA_TYPE_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TYPE_NAME";
            column.Name = column.Label;
            // TYPE_NAME is a fixed 128, not a connection limit.
            column.Size = 128;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.COLUMN_SIZE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_SIZE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.BUFFER_LENGTH);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "BUFFER_LENGTH";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DECIMAL_DIGITS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DECIMAL_DIGITS";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.NUM_PREC_RADIX);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NUM_PREC_RADIX";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.NULLABLE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NULLABLE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.REMARKS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "REMARKS";
            column.Name = column.Label;
            // REMARKS 254 and COLUMN_DEF 4000 below are the same fixed sizes as in the SQLColumns
            // layout.
            column.Size = 254;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_DEF);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_DEF";
            column.Name = column.Label;
            column.Size = 4000;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SQL_DATA_TYPE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SQL_DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SQL_DATETIME_SUB);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SQL_DATETIME_SUB";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.CHAR_OCTET_LENGTH);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "CHAR_OCTET_LENGTH";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.ORDINAL_POSITION);
            // ORDINAL_POSITION is an Integer and NoNulls, matching the SQLColumns layout rather
            // than the statistics one.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "ORDINAL_POSITION";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.IS_NULLABLE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "IS_NULLABLE";
            column.Name = column.Label;
            // IS_NULLABLE is the last column; unlike CreateColumnsMetadata there is no
            // USER_DATA_TYPE after it.
            column.Size = 254;
            metadataColumns.Add(column);

            # endregion

            // Nineteen columns, from PROCEDURE_CAT through IS_NULLABLE.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLProcedures function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLProcedures</returns>
        private static IList<DSIMetadataColumn> CreateProceduresMetadata(IStatement in_statement)
        {
            // Appended in result-set order, eight columns in all.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            // Only catalog, schema and procedure-name limits are read; no column in this layout is
            // sized from the column-name limit.
            ushort maxProcNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_PROCEDURE_NAME_LEN);

            # region Metadata column set-up

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PROCEDURE_NAME);
            // PROCEDURE_NAME is the only NoNulls column in this layout.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxProcNameLength;
            metadataColumns.Add(column);

            // NUM_INPUT_PARAMS, NUM_OUTPUT_PARAMS and NUM_RESULT_SETS are Nullable Integers with
            // no Size set, differing only in tag and label.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.NUM_INPUT_PARAMS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NUM_INPUT_PARAMS";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.NUM_OUTPUT_PARAMS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NUM_OUTPUT_PARAMS";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.NUM_RESULT_SETS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NUM_RESULT_SETS";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.REMARKS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "REMARKS";
            column.Name = column.Label;
            // REMARKS is 254 characters, as in every other layout.
            column.Size = 254;
            metadataColumns.Add(column);

            // PROCEDURE_TYPE is a SmallInt, not an Integer like the three counts before it, and is
            // Nullable.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.PROCEDURE_TYPE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PROCEDURE_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            # endregion

            // Eight columns, from PROCEDURE_CAT through PROCEDURE_TYPE.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLSpecialColumns function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLSpecialColumns</returns>
        private static IList<DSIMetadataColumn> CreateSpecialColumnsMetadata(IStatement in_statement)
        {
            // Appended in result-set order, eight columns in all.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            // Only the column-name limit is read, because this layout has no catalog, schema or
            // table column; it is 1024 when the connection reports 0.
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);

            # region Metadata column set-up

            // SCOPE comes first and is a Nullable SmallInt; each block still creates a new
            // DSIMetadataColumn because the local is reused.
            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SCOPE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SCOPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_NAME);
            // COLUMN_NAME, DATA_TYPE and TYPE_NAME are the NoNulls columns; the rest are Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DATA_TYPE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.DATA_TYPE_NAME);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TYPE_NAME";
            column.Name = column.Label;
            // TYPE_NAME is a fixed 128, as in the other layouts that have it.
            column.Size = 128;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.COLUMN_SIZE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_SIZE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.BUFFER_LENGTH);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "BUFFER_LENGTH";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DECIMAL_DIGITS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DECIMAL_DIGITS";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // The PSEUDO tag is paired with the PSEUDO_COLUMN label; the tag and label are set
            // independently.
            column = new DSIMetadataColumn(TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.PSEUDO);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PSEUDO_COLUMN";
            column.Name = column.Label;
            metadataColumns.Add(column);

            # endregion

            // Eight columns, from SCOPE through PSEUDO_COLUMN.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLStatistics function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result set
        /// of SQLStatistics</returns>
        private static IList<DSIMetadataColumn> CreateStatisticsMetadata(IStatement in_statement)
        {
            // Appended in result-set order, thirteen columns in all.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);
            ushort maxColumnNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_COLUMN_NAME_LEN);
            // The identifier limit is read only by this builder and sizes INDEX_QUALIFIER alone;
            // like the others it becomes 1024 when reported as 0.
            ushort maxQualifierNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_IDENTIFIER_LEN);

            # region Metadata column set-up

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.TABLE_NAME);
            // TABLE_NAME is NoNulls here; TYPE further down is the only other NoNulls column in
            // this layout.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            // NON_UNIQUE is a Nullable SmallInt.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.NON_UNIQUE_INDEX);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NON_UNIQUE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.INDEX_QUALIFIER);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "INDEX_QUALIFIER";
            column.Name = column.Label;
            column.Size = (uint)maxQualifierNameLength;
            // INDEX_QUALIFIER is sized from the identifier limit, whereas INDEX_NAME just below is
            // sized from the column-name limit; with both limits reported as 0, both are 1024.
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.INDEX_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "INDEX_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.INDEX_TYPE);
            // TYPE is NoNulls and carries the INDEX_TYPE tag under the short TYPE label.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // ORDINAL_POSITION here is a Nullable SmallInt, while the SQLColumns and
            // procedure-column layouts declare an Integer NoNulls column with the same label.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.ORDINAL_POSITION);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "ORDINAL_POSITION";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.COLUMN_NAME);
            // COLUMN_NAME is Nullable in this layout, unlike the NoNulls COLUMN_NAME of the
            // column, privilege, procedure-column and special-column layouts.
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            // ASC_OR_DESC is the only WChar column in this class, a fixed single character,
            // whereas every other string column is a WVarChar.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WChar)
                , MetadataSourceColumnTag.INDEX_SORT_SEQUENCE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "ASC_OR_DESC";
            column.Name = column.Label;
            column.Size = 1;
            metadataColumns.Add(column);

            // CARDINALITY and PAGES are Nullable Integers with no Size set.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.INDEX_CARDINALITY);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "CARDINALITY";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.INDEX_PAGES);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PAGES";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.INDEX_FILTER_CONDITION);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FILTER_CONDITION";
            column.Name = column.Label;
            // FILTER_CONDITION is sized from the column-name limit, so its width follows that
            // connection property, 1024 when it is 0.
            column.Size = (uint)maxColumnNameLength;
            metadataColumns.Add(column);

            # endregion

            // Thirteen columns, from TABLE_CAT through FILTER_CONDITION.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLTablePrivileges function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLTablePrivileges</returns>
        private static IList<DSIMetadataColumn> CreateTablePrivilegesMetadata(IStatement in_statement)
        {
            // Appended in result-set order, seven columns in all.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);
            // One user-name limit sizes both GRANTOR and GRANTEE.
            ushort userNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_USER_NAME_LEN);

            # region Metadata column set-up

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_SCHEM";
            column.Name = column.Label;
            column.Size = (uint)maxSchemaNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.TABLE_NAME);
            // TABLE_NAME is NoNulls here, while the column-privileges layout declares it Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.GRANTOR);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "GRANTOR";
            column.Name = column.Label;
            column.Size = (uint)userNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.GRANTEE);
            // GRANTEE and PRIVILEGE are NoNulls; GRANTOR is Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "GRANTEE";
            column.Name = column.Label;
            column.Size = (uint)userNameLength;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.PRIVILEGE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "PRIVILEGE";
            column.Name = column.Label;
            // PRIVILEGE is a fixed 32 characters, as in the column-privileges layout.
            column.Size = 32;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.ISGRANTABLE);
            // IS_GRANTABLE is NoNulls here with the same 3-character size that the
            // column-privileges layout declares Nullable.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "IS_GRANTABLE";
            column.Name = column.Label;
            column.Size = 3;
            metadataColumns.Add(column);

            # endregion

            // Seven columns, from TABLE_CAT through IS_GRANTABLE.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLTables function.
        /// </summary>
        /// <param name="in_statement">statement object</param>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLTables</returns>
        private static IList<DSIMetadataColumn> CreateTablesMetadata(IStatement in_statement, 
            MetadataSourceID in_metadataSourceID)
        {
            // Five columns whatever the ID; the ID only changes IsNull flags, never the count,
            // order, types or sizes.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            IConnection connection = in_statement.Connection;

            DSIMetadataColumn column;
            // Catalog, schema and table limits; each is 1024 when the connection reports 0.
            ushort maxCatalogNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_CATALOG_NAME_LEN);
            ushort maxSchemaNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_SCHEMA_NAME_LEN);
            ushort maxTableNameLength = GetMaxLength(connection, ConnectionPropertyKey.DSI_CONN_MAX_TABLE_NAME_LEN);

            # region Metadata column set-up

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CATALOG_NAME);
            // All five columns in this layout are Nullable, including TABLE_NAME, unlike the
            // table-keyed layouts.
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_CAT";
            column.Name = column.Label;
            column.Size = (uint)maxCatalogNameLength;
            // IsNull is false only for CatalogOnly, CatalogSchemaOnly and Tables, and true for
            // SchemaOnly and TableTypeOnly. The comparison is written once with the ID on the left
            // and then with it on the right; the order has no effect.
            column.IsNull = 
                (in_metadataSourceID == MetadataSourceID.CatalogOnly
                    || MetadataSourceID.CatalogSchemaOnly == in_metadataSourceID
                    || MetadataSourceID.Tables == in_metadataSourceID) ?
                           false : true;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.SCHEMA_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_SCHEM";
            // Name is a literal repeating the Label here, unlike the other four columns of this
            // builder that copy Label.
            column.Name = "TABLE_SCHEM";
            column.Size = (uint)maxSchemaNameLength;
            // IsNull is false only for SchemaOnly, CatalogSchemaOnly and Tables. With
            // CatalogSchemaOnly, for example, TABLE_CAT and TABLE_SCHEM both end with IsNull false
            // and the last three columns with true.
            column.IsNull = 
                (in_metadataSourceID == MetadataSourceID.SchemaOnly
                || MetadataSourceID.CatalogSchemaOnly == in_metadataSourceID
                || MetadataSourceID.Tables == in_metadataSourceID) ?
                           false : true;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.TABLE_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_NAME";
            column.Name = column.Label;
            column.Size = (uint)maxTableNameLength;
            // Only Tables leaves TABLE_NAME with IsNull false; all four *Only IDs set it true.
            column.IsNull = 
                (in_metadataSourceID == MetadataSourceID.Tables) ?
                           false : true;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.TABLE_TYPE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TABLE_TYPE";
            column.Name = column.Label;
            // TABLE_TYPE is a fixed 32 characters, not a connection limit.
            column.Size = 32;
            // IsNull is false for TableTypeOnly and Tables only, so TableTypeOnly ends with
            // TABLE_TYPE as the only column whose IsNull is false.
            column.IsNull =
                (in_metadataSourceID == MetadataSourceID.TableTypeOnly
                || MetadataSourceID.Tables == in_metadataSourceID) ?
                           false : true;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.REMARKS);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "REMARKS";
            column.Name = column.Label;
            column.Size = 254;
            // Like TABLE_NAME, REMARKS has IsNull false only for Tables; the Tables ID is the one
            // case where every column in this layout has IsNull false.
            column.IsNull =
                (in_metadataSourceID == MetadataSourceID.Tables) ?
                           false : true;
            metadataColumns.Add(column);

            # endregion

            // Five columns; summing the flags, Tables has five columns with IsNull false,
            // CatalogSchemaOnly two, and CatalogOnly, SchemaOnly and TableTypeOnly one each.
            return metadataColumns;
        }

        /// <summary>
        /// Create DSIMetadataColumn objects for the columns in the result set of the
        /// SQLGetTypeInfo function.
        /// </summary>
        /// <returns>A list containing DSIMetadataColumn objects for the columns in the result
        /// set of SQLGetTypeInfo</returns>
        private static IList<DSIMetadataColumn> CreateTypeInfoMetadata()
        {
            // No statement or connection is used, so the result is identical for every connection
            // and all string sizes below are fixed constants.
            List<DSIMetadataColumn> metadataColumns = new List<DSIMetadataColumn>();

            DSIMetadataColumn column;

            # region Metadata column set-up

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.DATA_TYPE_NAME);
            // TYPE_NAME is NoNulls with the fixed 128 used for TYPE_NAME elsewhere; each block
            // creates a new DSIMetadataColumn because the local is reused.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "TYPE_NAME";
            column.Name = column.Label;
            column.Size = 128;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.DATA_TYPE);
            // DATA_TYPE is Nullable in this layout, whereas the SQLColumns, procedure-column and
            // special-column layouts declare it NoNulls.
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.COLUMN_SIZE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "COLUMN_SIZE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.LITERAL_PREFIX);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "LITERAL_PREFIX";
            column.Name = column.Label;
            // LITERAL_PREFIX, LITERAL_SUFFIX and CREATE_PARAMS are all Nullable strings fixed at
            // 32 characters.
            column.Size = 32;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.LITERAL_SUFFIX);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "LITERAL_SUFFIX";
            column.Name = column.Label;
            column.Size = 32;
            metadataColumns.Add(column);

            // The CREATE_PARAM tag is paired with the plural CREATE_PARAMS label; tag and label
            // are set independently.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.CREATE_PARAM);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "CREATE_PARAMS";
            column.Name = column.Label;
            column.Size = 32;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.NULLABLE);
            // NULLABLE, CASE_SENSITIVE and SEARCHABLE are consecutive NoNulls SmallInts.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NULLABLE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.CASE_SENSITIVE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "CASE_SENSITIVE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SEARCHABLE);
            column.IsNullable = Nullability.NoNulls;
            // The IsSearchable property describes this SEARCHABLE column itself and is
            // PredicateNone like every other column here; the values the column holds are separate
            // from that setting.
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SEARCHABLE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.UNSIGNED_ATTRIBUTE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "UNSIGNED_ATTRIBUTE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.FIXED_PREC_SCALE);
            // FIXED_PREC_SCALE is NoNulls, between the Nullable UNSIGNED_ATTRIBUTE and
            // AUTO_UNIQUE_VALUE.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "FIXED_PREC_SCALE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // The AUTO_UNIQUE tag is paired with the AUTO_UNIQUE_VALUE label.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.AUTO_UNIQUE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "AUTO_UNIQUE_VALUE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.WVarChar)
                , MetadataSourceColumnTag.LOCAL_TYPE_NAME);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "LOCAL_TYPE_NAME";
            column.Name = column.Label;
            // LOCAL_TYPE_NAME gets the same fixed 128 as TYPE_NAME, but is Nullable.
            column.Size = 128;
            metadataColumns.Add(column);

            // MINIMUM_SCALE and MAXIMUM_SCALE are Nullable SmallInts with no Size set.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.MINIMUM_SCALE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "MINIMUM_SCALE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.MAXIMUM_SCALE);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "MAXIMUM_SCALE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SQL_DATA_TYPE);
            // SQL_DATA_TYPE is NoNulls and SQL_DATETIME_SUB is Nullable, as in the SQLColumns
            // layout.
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SQL_DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.SQL_DATETIME_SUB);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "SQL_DATETIME_SUB";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // NUM_PREC_RADIX is an Integer here, while the SQLColumns and procedure-column layouts
            // declare a SmallInt with the same label.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.Integer, true)
                , MetadataSourceColumnTag.NUM_PREC_RADIX);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "NUM_PREC_RADIX";
            column.Name = column.Label;
            metadataColumns.Add(column);

            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, true)
                , MetadataSourceColumnTag.INTERVAL_PRECISION);
            column.IsNullable = Nullability.Nullable;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "INTERVAL_PRECISION";
            column.Name = column.Label;
            metadataColumns.Add(column);

            // USER_DATA_TYPE is built with false as the second CreateTypeMetadata argument, as in
            // the SQLColumns layout, but is NoNulls here rather than Nullable.
            column = new DSIMetadataColumn(
                TypeMetadataFactory.CreateTypeMetadata(SqlType.SmallInt, false)
                , MetadataSourceColumnTag.USER_DATA_TYPE);
            column.IsNullable = Nullability.NoNulls;
            column.IsSearchable = Searchable.PredicateNone;
            column.IsUpdatable = Updatable.ReadOnly;
            column.Label = "USER_DATA_TYPE";
            column.Name = column.Label;
            metadataColumns.Add(column);

            # endregion

            // Twenty columns, from TYPE_NAME through USER_DATA_TYPE, the longest layout in this
            // class.
            return metadataColumns;
        }

        /// <summary>
        /// Get the relevant length from the connection. If the
        /// length is 0, we return a default length of 1024.
        /// </summary>
        /// <param name="in_connection">The connection the metadata is for</param>
        /// <param name="in_key">The connection property key we are retrieving the
        /// maximum length for</param>
        private static ushort GetMaxLength(IConnection in_connection
                                         , ConnectionPropertyKey in_key)
        {
            // The property value is cast straight to ushort, so a limit can be at most 65535; each
            // call reads the connection again, with no caching between builders.
            ushort maxLength = (ushort) in_connection.GetProperty(in_key);

            // Only 0 is replaced. Any nonzero value is used as reported, so a limit of 1 gives
            // 1-character columns and a limit of 128 gives 128.
            if (maxLength == 0)
            {
                // With a reported 0 the result is 1024, which the builders widen to a column Size
                // of 1024u.
                maxLength = 1024;
            }

            // The result is never 0: it lies between 1 and 65535, so no name column is given a
            // zero size.
            return maxLength;
        }
    }
}
