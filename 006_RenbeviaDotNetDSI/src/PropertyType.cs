namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Specifies the type of a property or setting
    /// </summary>
    public enum PropertyType
    {
        /// <summary>
        /// A string type
        /// </summary>
        String,

        /// <summary>
        /// An unsigned short type
        /// </summary>
        UInt16 = 2,

        /// <summary>
        /// An unsigned int type
        /// </summary>
        UInt32,

        /// <summary>
        /// An unsigned 64-bit integer typer
        /// </summary>
        UInt64,

        /// <summary>
        /// A signed short type
        /// </summary>
        Int16,

        /// <summary>
        /// A signed int type
        /// </summary>
        Int32,

        /// <summary>
        /// A signed 64-bit integer type
        /// </summary>
        Int64,

        /// <summary>
        /// A binary type
        /// </summary>
        Binary = 9
    }
}
