/*
 * Describes one column's metadata: its identifiers, type, size, nullability, searchability,
 * updatability and collation. Four constructors set the same defaults and differ only in which
 * identifiers the caller supplies. Identifiers the caller leaves out become empty strings. All
 * properties except the type metadata stay settable after construction; the type metadata is fixed
 * by the constructor.
 */
namespace Renbevia.DotNetDSI.DataEngine
{
    /**
     * A data structure representing all the relevant metadata about the column.
     */
    public class DSIColumn:IColumn
    {
        /// <summary>
        /// Leaves every identifier empty, and nullability and updatability start as Unknown. The
        /// column is searchable and sortable, and a fresh collating sequence is attached, so each
        /// column owns its own instance.
        /// </summary>
        public DSIColumn(TypeMetadata typeMetadata)
        {
            TypeMetadata = typeMetadata;
            Catalog = "";
            IsAutoUnique = false;
            IsCaseSensitive = false;
            IsNullable = Nullability.Unknown;
            IsSearchable = Searchable.Searchable;
            IsSortable = true;
            IsUpdatable = Updatable.Unknown;
            Label = "";
            Name = "";
            Schema = "";
            Size = 0;
            TableName = "";
            CollatingCoercibility = CollatingCoercibility.IMPLICIT;
            CollatingSequence = new DSICollatingSequence();
        }

        /// <summary>
        /// Uses the name as both Name and Label, so a caller wanting a distinct display label must
        /// set Label afterward.
        /// </summary>
        public DSIColumn(TypeMetadata typeMetadata, string name)
        {
            Label = name;
            Name = name;
            TypeMetadata = typeMetadata;
            Catalog = "";
            IsAutoUnique = false;
            IsCaseSensitive = false;
            IsNullable = Nullability.Unknown;
            IsSearchable = Searchable.Searchable;
            IsSortable = true;
            IsUpdatable = Updatable.Unknown;
            Schema = "";
            Size = 0;
            TableName = "";
            CollatingCoercibility = CollatingCoercibility.IMPLICIT;
            CollatingSequence = new DSICollatingSequence();
        }

        /// <summary>
        /// Works like the name-only form plus TableName; schema and catalog stay empty.
        /// </summary>
        public DSIColumn(TypeMetadata typeMetadata, string name, string table)
        {
            Label = name;
            Name = name;
            TableName = table;
            TypeMetadata = typeMetadata;
            Catalog = "";
            IsAutoUnique = false;
            IsCaseSensitive = false;
            IsNullable = Nullability.Unknown;
            IsSearchable = Searchable.Searchable;
            IsSortable = true;
            IsUpdatable = Updatable.Unknown;
            Schema = "";
            Size = 0;
            CollatingCoercibility = CollatingCoercibility.IMPLICIT;
            CollatingSequence = new DSICollatingSequence();
        }

        /// <summary>
        /// This is the fullest form; the passed strings are not checked, so null arguments are
        /// stored as null rather than replaced with empty strings.
        /// </summary>
        public DSIColumn(TypeMetadata typeMetadata, string name, string table, string schema, string catalog)
        {
            Catalog = catalog;
            Label = name;
            Name = name;
            Schema = schema;
            TableName = table;
            TypeMetadata = typeMetadata;
            IsAutoUnique = false;
            IsCaseSensitive = false;
            IsNullable = Nullability.Unknown;
            IsSearchable = Searchable.Searchable;
            IsSortable = true;
            IsUpdatable = Updatable.Unknown;
            Size = 0;
            CollatingCoercibility = CollatingCoercibility.IMPLICIT;
            CollatingSequence = new DSICollatingSequence();
        }

        public string Catalog { get; set; }
        public bool IsAutoUnique { get; set; }
        public bool IsCaseSensitive { get; set; }
        public Nullability IsNullable { get; set; }
        public Searchable IsSearchable { get; set; }
        public bool IsSortable { get; set; }
        public Updatable IsUpdatable { get; set; }
        public string Label { get; set; }
        public string Name { get; set; }
        public string Schema { get; set; }
        public long Size { get; set; }
        public string TableName { get; set; }
        /// <summary>
        /// Set only through a constructor; the stored reference is not checked for null.
        /// </summary>
        public TypeMetadata TypeMetadata { get; private set; }
        public CollatingCoercibility CollatingCoercibility { get; set; }
        public DSICollatingSequence CollatingSequence { get; set; }


        /// <summary>
        /// The column holds no resources, so disposal does nothing and leaves the attached
        /// collating sequence untouched.
        /// </summary>
        public void Dispose()
        {
            
        }

    }
}
