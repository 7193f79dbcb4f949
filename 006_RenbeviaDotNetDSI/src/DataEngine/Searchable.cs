namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Details whether column data can be compared in predicates
    /// </summary>
    public enum Searchable : short
    {
        /// <summary>
        /// Declared out of order; the values run from PredicateNone 0 up to Searchable 3.
        /// </summary>
        PredicateChar = 1,
        PredicateNone = 0,
        PredicateBasic = 2,
        Searchable = 3
    }
}
