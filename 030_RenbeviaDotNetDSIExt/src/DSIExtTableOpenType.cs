namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// The open type of a table as defined by ODBC.
    /// </summary>
    public enum DSIExtTableOpenType : short
    {
        /// <summary>
        /// This table should be opened as a read only table.
        /// </summary>
        ReadOnly = 0,

        /// <summary>
        /// This table should be opened as a read/write table.
        /// </summary>
        ReadWrite = 1
    }
}
