namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Specifies the collating coercibility.
    /// </summary>
    public enum CollatingCoercibility : short
    {
        /// <summary>
        /// The implicit order COERCIBLE, EXPLICIT, IMPLICIT, NONE fixes the stored values.
        /// </summary>
        COERCIBLE = 0,
        EXPLICIT = 1,
        IMPLICIT = 2,
        NONE = 3
    };
}
