namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// The direction of data flow through a parameter.
    /// </summary>
    public enum ParameterDirection
    {
        /// <summary>
        /// The values follow the flag style but are not flags: ReturnValue is 5, not a bit.
        /// </summary>
        Input = 1,
        InputOutput = 2,
        Output = 4,
        ReturnValue = 5
    }
}
