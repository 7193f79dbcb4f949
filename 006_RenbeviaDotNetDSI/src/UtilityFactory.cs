using Renbevia.DotNetDSI.DataEngine;
using static Renbevia.DotNetDSI.LogUtilities;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Factory responsible for creation of Utility classes.
    /// </summary>
    public class UtilityFactory
    {
        /// <summary>
        /// Creates a DataConverter.
        /// </summary>
        /// <returns>An instance of DataConverter.</returns>
        public virtual DataConverter CreateDataConverter()
        {
            // Each call returns a new converter; callers that want a shared one must cache it.
            return new DataConverter();
        }

        /// <summary>
        /// Creates a TypeMetadataFactory.
        /// </summary>
        /// <returns>An instance of TypeMetadataFactory.</returns>
        public virtual TypeMetadataFactory CreateTypeMetadataFactory()
        {
            // Subclasses override these creators to supply driver-specific helpers.
            return new TypeMetadataFactory();
        }

        /// <summary>
        /// Creates a TypeUtilities.
        /// </summary>
        /// <returns>An instance of TypeUtilities.</returns>
        public virtual TypeUtilities CreateTypeUtilities()
        {
            // Returns a fresh TypeUtilities per call, like the other creators.
            return new TypeUtilities();
        }
    }
}
