namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Specifies the direction to move a cursor.
    /// </summary>
    public enum MoveDirection : int
    {
        /// <summary>
        /// The ordinal values are implicit, from First 0 to Relative 6.
        /// </summary>
        First,
        Last,
        Next,
        Prior,
        Absolute,
        Bookmark,
        Relative
    }
}
