namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Specifies the cursor type
    /// </summary>
    public enum CursorType
    {
        /// <summary>
        /// Only forward-only cursors are declared.
        /// </summary>
        ForwardOnly
    }
}
