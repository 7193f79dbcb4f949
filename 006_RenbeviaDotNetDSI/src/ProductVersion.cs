namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Provides Version Information
    /// </summary>
    internal class ProductVersion
    {
        /// <summary>
        /// DSIDriver reads four dot-separated parts from this string; fewer parts would throw
        /// there.
        /// </summary>
        public static readonly string VER_PRODUCTVERSION = "10.1.20.1161";
    }
}
