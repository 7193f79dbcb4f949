// The driver author's part, continued: the data engine (030's DSIExtSqlDataEngine), its query
// executor, table result set, metadata source and index.
using System;
using System.Collections.Generic;
using System.Linq;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;
using Renbevia.DotNetDSI.DataEngine.Filters;
using Renbevia.DotNetDSIExt;

namespace DotNetDSIExample
{
    public class SampleDataEngine : DSIExtSqlDataEngine
    {
        public SampleDataEngine(SampleStatement statement) : base(statement)
        {
            Catalog = ((SampleConnection)statement.Connection).Catalog;
        }

        public SampleCatalog Catalog { get; private set; }

        public override DSIExtResultSet OpenTable(string catalogName, string schemaName, string tableName, DSIExtTableOpenType openType)
        {
            SampleTableData table = Catalog.Find(tableName);
            return table == null ? null : new SampleTableResultSet(Log, table);
        }

        public override IQueryExecutor Prepare(string sqlQuery)
        {
            return new SampleQueryExecutor(this, sqlQuery);
        }

        protected override IResultSet GetMetadataResultImplementation(MetadataSourceID metadataID,
            IDictionary<MetadataSourceColumnTag, string> restrictions, IMetadataSource metadataSource, IList<IFilter> filterValues)
        {
            return new DSIMetadataResultSet(Statement, metadataID, metadataSource ?? new DSIEmptyMetadataSource(), filterValues);
        }

        /// <summary>
        /// Lists every row of the requested catalog function; the framework's filters pick the rows.
        /// </summary>
        public override IMetadataSource MakeNewMetadataSource(MetadataSourceID metadataID, IDictionary<MetadataSourceColumnTag, string> restrictions,
            string escapeChar, string identifierQuoteChar, bool filterAsIdentifier)
        {
            var rows = new List<Dictionary<MetadataSourceColumnTag, object>>();
            switch (metadataID)
            {
                case MetadataSourceID.Tables:
                    foreach (var t in Catalog.Tables)
                        rows.Add(Row(MetadataSourceColumnTag.CATALOG_NAME, t.Catalog, MetadataSourceColumnTag.TABLE_NAME, t.Name,
                            MetadataSourceColumnTag.TABLE_TYPE, "TABLE"));
                    break;
                case MetadataSourceID.Columns:
                    foreach (var t in Catalog.Tables)
                        foreach (var c in t.Columns)
                            rows.Add(Row(MetadataSourceColumnTag.CATALOG_NAME, t.Catalog, MetadataSourceColumnTag.TABLE_NAME, t.Name,
                                MetadataSourceColumnTag.COLUMN_NAME, c.Name, MetadataSourceColumnTag.DATA_TYPE, (short)c.TypeMetadata.Type,
                                MetadataSourceColumnTag.DATA_TYPE_NAME, TypeUtilities.GetTypeName(c.TypeMetadata.Type),
                                MetadataSourceColumnTag.COLUMN_SIZE, (int)c.Size, MetadataSourceColumnTag.NULLABLE, (short)c.IsNullable,
                                MetadataSourceColumnTag.ORDINAL_POSITION, t.Columns.IndexOf(c) + 1));
                    break;
                case MetadataSourceID.PrimaryKeys:
                    foreach (var t in Catalog.Tables)
                        rows.Add(Row(MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME, t.Catalog, MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME, t.Name,
                            MetadataSourceColumnTag.PRIMARY_KEY_COLUMN_NAME, t.PrimaryKey, MetadataSourceColumnTag.KEY_SEQ, (short)1,
                            MetadataSourceColumnTag.PRIMARY_KEY_NAME, "PK_" + t.Name));
                    break;
                case MetadataSourceID.ForeignKeys:
                    foreach (var t in Catalog.Tables.Where(t => t.ForeignKey != null))
                    {
                        SampleTableData pk = Catalog.Find(t.ReferencedTable);
                        rows.Add(Row(MetadataSourceColumnTag.PRIMARY_KEY_CATALOG_NAME, pk.Catalog, MetadataSourceColumnTag.PRIMARY_KEY_TABLE_NAME, pk.Name,
                            MetadataSourceColumnTag.PRIMARY_KEY_COLUMN_NAME, pk.PrimaryKey, MetadataSourceColumnTag.FOREIGN_KEY_CATALOG_NAME, t.Catalog,
                            MetadataSourceColumnTag.FOREIGN_KEY_TABLE_NAME, t.Name, MetadataSourceColumnTag.FOREIGN_KEY_COLUMN_NAME, t.ForeignKey,
                            MetadataSourceColumnTag.KEY_SEQ, (short)1, MetadataSourceColumnTag.FOREIGN_KEY_NAME, "FK_" + t.Name + "_" + pk.Name,
                            MetadataSourceColumnTag.PRIMARY_KEY_NAME, "PK_" + pk.Name));
                    }
                    break;
                case MetadataSourceID.Statistics:
                    foreach (var t in Catalog.Tables)
                        rows.Add(Row(MetadataSourceColumnTag.CATALOG_NAME, t.Catalog, MetadataSourceColumnTag.TABLE_NAME, t.Name,
                            MetadataSourceColumnTag.NON_UNIQUE_INDEX, (short)0, MetadataSourceColumnTag.INDEX_NAME, "PK_" + t.Name,
                            MetadataSourceColumnTag.INDEX_TYPE, (short)3, MetadataSourceColumnTag.ORDINAL_POSITION, (short)1,
                            MetadataSourceColumnTag.COLUMN_NAME, t.PrimaryKey, MetadataSourceColumnTag.INDEX_CARDINALITY, t.Rows.Count));
                    break;
                case MetadataSourceID.Procedures:
                    foreach (var p in Catalog.Procedures)
                        rows.Add(Row(MetadataSourceColumnTag.CATALOG_NAME, Catalog.Name, MetadataSourceColumnTag.PROCEDURE_NAME, p,
                            MetadataSourceColumnTag.PROCEDURE_TYPE, (short)1));
                    break;
                case MetadataSourceID.TypeInfo:
                    foreach (var type in new[] { SqlType.WVarChar, SqlType.Integer, SqlType.Decimal, SqlType.Type_Date, SqlType.Guid })
                    {
                        TypeMetadata meta = TypeMetadataFactory.CreateTypeMetadata(type);
                        rows.Add(Row(MetadataSourceColumnTag.DATA_TYPE_NAME, TypeUtilities.GetTypeName(type), MetadataSourceColumnTag.DATA_TYPE, (short)type,
                            MetadataSourceColumnTag.COLUMN_SIZE, TypeUtilities.Instance.GetColumnSize(meta), MetadataSourceColumnTag.NULLABLE, (short)1,
                            MetadataSourceColumnTag.SQL_DATA_TYPE, (short)TypeUtilities.GetVerboseTypeFromConciseType(type),
                            MetadataSourceColumnTag.SQL_DATETIME_SUB, TypeUtilities.GetIntervalCodeFromConciseType(type)));
                    }
                    break;
                default:
                    return null;
            }
            return new SampleMetadataSource(rows);
        }

        private static Dictionary<MetadataSourceColumnTag, object> Row(params object[] tagsAndValues)
        {
            var row = new Dictionary<MetadataSourceColumnTag, object>();
            for (int i = 0; i < tagsAndValues.Length; i += 2)
            {
                row[(MetadataSourceColumnTag)tagsAndValues[i]] = tagsAndValues[i + 1];
            }
            return row;
        }
    }

    /// <summary>
    /// Runs a batch of "SELECT * FROM t" (a result set) and "DELETE FROM t" (a row count) statements.
    /// </summary>
    public class SampleQueryExecutor : IQueryExecutor
    {
        private readonly SampleDataEngine m_Engine;
        private readonly string m_Query;

        public SampleQueryExecutor(SampleDataEngine engine, string query)
        {
            m_Engine = engine;
            m_Query = query;
            Results = new List<IResult>();
        }

        public IList<ParameterMetadata> ParameterMetadata { get { return new List<ParameterMetadata>(); } }

        public IList<IResult> Results { get; private set; }

        public void Execute(ExecutionContexts contexts, IWarningListener warningListener)
        {
            Results.Clear();
            foreach (string sql in m_Query.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] words = sql.Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                string table = words.Length > 0 ? words[words.Length - 1] : "";
                SampleTableData data = m_Engine.Catalog.Find(table);
                if (data != null && words.Length == 4 && string.Join(" ", words, 0, 3).ToUpperInvariant() == "SELECT * FROM")
                {
                    Results.Add(m_Engine.OpenTable(null, null, table, DSIExtTableOpenType.ReadOnly));
                }
                else if (data != null && words.Length == 3 && string.Join(" ", words, 0, 2).ToUpperInvariant() == "DELETE FROM")
                {
                    Results.Add(new DSIRowCountResult(data.Rows.Count));
                    data.Rows.Clear();
                }
                else
                {
                    throw ExceptionBuilder.CreateException(Renbevia.DotNetDSI.Properties.Resources.INVALID_QUERY, sql.Trim());
                }
            }
        }

        public void CancelExecute() { }
        public void ClearCancel() { }
        public void ClearPushedParamData() { }
        public void FinalizePushedParamData() { }
        public void PushParamData(int parameterSet, ParameterInputValue value) { }
        public void Dispose() { }
    }

    public class SampleTableResultSet : DSIExtSimpleResultSet
    {
        private readonly SampleTableData m_Table;

        public SampleTableResultSet(ILogger log, SampleTableData table) : base(log)
        {
            m_Table = table;
        }

        public override string CatalogName { get { return m_Table.Catalog; } }
        public override string SchemaName { get { return null; } }
        public override string TableName { get { return m_Table.Name; } }
        public override long RowCount { get { return m_Table.Rows.Count; } }
        public override IList<IColumn> SelectColumns { get { return m_Table.Columns.Cast<IColumn>().ToList(); } }

        public override IIndexMetadataList Indexes
        {
            get
            {
                var key = new DSIExtIndexColumn(m_Table.Columns[m_Table.IndexOf(m_Table.PrimaryKey)], DSIExtColumnSortOrderType.DSIEXT_SORT_ASCENDING);
                var index = new DSIExtIndexMetadata("PK_" + m_Table.Name, DSIExtIndexType.INDEX_OTHER,
                    new List<DSIExtIndexColumn> { key }) { IsPrimaryKey = true, IsUnique = true };
                return new DSIExtIndexMetadataList(new List<IIndexMetadata> { index });
            }
        }

        public override bool GetData(int column, long offset, long maxSize, out object out_data)
        {
            return SampleMetadataSource.Output(m_Table.Rows[(int)CurrentRow][column], offset, maxSize, out out_data);
        }

        protected override bool MoveToNextRow() { return CurrentRow < m_Table.Rows.Count; }
        protected override void MoveToBeforeFirstRow() { }
        protected override void DoCloseCursor() { }
    }

    public class SampleMetadataSource : IMetadataSource
    {
        private readonly List<Dictionary<MetadataSourceColumnTag, object>> m_Rows;
        private int m_Current = -1;

        public SampleMetadataSource(List<Dictionary<MetadataSourceColumnTag, object>> rows)
        {
            m_Rows = rows;
        }

        public bool GetMetadata(MetadataSourceColumnTag columnTag, long offset, long maxSize, out object out_data)
        {
            object value;
            m_Rows[m_Current].TryGetValue(columnTag, out value);
            return Output(value, offset, maxSize, out out_data);
        }

        public bool MoveToNextRow() { return ++m_Current < m_Rows.Count; }
        public void CloseCursor() { m_Current = -1; }
        public void Dispose() { }

        /// <summary>Hands a cell to the caller, in pieces of maxSize bytes for strings and binaries.</summary>
        public static bool Output(object value, long offset, long maxSize, out object out_data)
        {
            if (value is string)
                return Utilities.OutputChar((string)value, offset, maxSize, out out_data);
            if (value is byte[])
                return Utilities.OutputBinary((byte[])value, offset, maxSize, out out_data);
            out_data = value;
            return false;
        }
    }

    /// <summary>
    /// An index over a table's rows; Seek keeps the rows that
    /// match the equality segments on the leading columns and the last column condition on the next.
    /// </summary>
    public class SampleIndex : DSIExtIndex
    {
        private readonly SampleTableData m_Table;
        private List<object[]> m_Matches = new List<object[]>();
        private int m_Current = -1;

        public SampleIndex(SampleTableData table, params string[] columns)
        {
            m_Table = table;
            IndexedColumns = columns.Select(c => (IColumn)table.Columns[table.IndexOf(c)]).ToList();
            IncludedColumns = table.Columns.Cast<IColumn>().ToList();
        }

        public override IBookmarkComparator BookmarkComparator { get { return null; } }
        public override IUseableIndexMetadata IndexMetadata { get; set; }
        public override List<IColumn> IncludedColumns { get; set; }
        public override List<IColumn> IndexedColumns { get; set; }
        public override bool SupportsTableBookmarks { get { return false; } }
        public override bool MaintainsOrder { get { return false; } }

        public override void Open() { Seek(new DSIExtSeekCondition(new List<object>())); }
        public override void Close() { m_Matches.Clear(); }
        public override void Reset() { m_Current = -1; }
        public override bool MoveToNextRow() { return ++m_Current < m_Matches.Count; }

        public override bool GetData(int column, long offset, long maxSize, out object out_data)
        {
            return SampleMetadataSource.Output(m_Matches[m_Current][column], offset, maxSize, out out_data);
        }

        public override void DeleteRow() { throw new NotSupportedException(); }
        public override bool WriteData(int columnIndex, object data, long offset, bool isDefault) { throw new NotSupportedException(); }

        public override void Seek(DSIExtSeekCondition seekCondition)
        {
            int[] keys = IndexedColumns.Select(c => m_Table.IndexOf(c.Name)).ToArray();
            List<object> equal = seekCondition.EqualitySegments ?? new List<object>();
            m_Matches = m_Table.Rows
                .Where(row => equal.Select((value, i) => Equals(row[keys[i]], value)).All(b => b))
                .Where(row => !seekCondition.HasLastColumnCondition || Matches(seekCondition.LastColumnCondition, row[keys[equal.Count]]))
                .ToList();
            m_Current = -1;
        }

        private static bool Matches(DSIExtColumnCondition condition, object value)
        {
            switch (condition.ConditionType)
            {
                case DSIExtColumnConditionType.COLUMN_CONDITION_IS_NOT_NULL:
                    return value != null;
                case DSIExtColumnConditionType.COLUMN_CONDITION_HAS_PREFIX:
                    return value is string && ((string)value).StartsWith(condition.GetAsColumnPrefix().Prefix, StringComparison.Ordinal);
                case DSIExtColumnConditionType.COLUMN_CONDITION_IS_IN_SET:
                    return condition.GetAsColumnInSet().KeyData.Contains(value);
                case DSIExtColumnConditionType.COLUMN_CONDITION_IS_IN_RANGE:
                    DSIExtColumnRangeCondition range = condition.GetAsColumnRange();
                    return value != null
                        && InRange(range.MinimumType, range.MinimumSegment, value, 1)
                        && InRange(range.MaximumType, range.MaximumSegment, value, -1);
                default:
                    throw new NotSupportedException(condition.ConditionType.ToString());
            }
        }

        private static bool InRange(DSIExtRangeEndpointType type, object endpoint, object value, int side)
        {
            if (type == DSIExtRangeEndpointType.DSI_EXT_ENDPOINT_UNUSED)
                return true;
            int order = Comparer<object>.Default.Compare(value, endpoint) * side;
            return order > 0 || (order == 0 && type == DSIExtRangeEndpointType.DSI_EXT_ENDPOINT_INCLUSIVE);
        }
    }
}
