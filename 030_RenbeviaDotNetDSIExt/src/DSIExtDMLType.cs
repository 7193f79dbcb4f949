namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// The type of a DML operation.
    /// </summary>
    public enum DSIExtDMLType : short
    {
        /// <summary>
        /// The value passed as dmlType to OnStartDMLBatch. INSERT is 0, so a default value means
        /// insert.
        /// </summary>
        DML_INSERT = 0,
        DML_UPDATE = 1,
        DML_DELETE = 2
    }
}
