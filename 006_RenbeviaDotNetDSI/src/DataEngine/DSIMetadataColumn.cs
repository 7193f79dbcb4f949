namespace Renbevia.DotNetDSI.DataEngine
{
    /**
     * A column type that is returned by all metadata functions.
     */
    public class DSIMetadataColumn : DSIColumn
    {
        /// <summary>
        /// Metadata columns use the default column settings and start out not null.
        /// </summary>
        public DSIMetadataColumn(TypeMetadata typeMetadata, MetadataSourceColumnTag columnTag):
            base(typeMetadata)
        {
            Tag = columnTag;
            IsNull = false;
        }

        //Gets the tag for the column.
        public MetadataSourceColumnTag Tag { get; private set; }
        // Gets/sets whether the data is NULL
        public bool IsNull { get; set; }
    }
}
