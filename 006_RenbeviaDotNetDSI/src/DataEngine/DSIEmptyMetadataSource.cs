using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /**
     * This class represents the an empty metadata source.
     * This is used as a fail-safe in the event that creating metadata
     * sources fails.
     */
    public class DSIEmptyMetadataSource : IMetadataSource
    {
        public DSIEmptyMetadataSource()
        {
        }

        //Closes any open resources.
        public void CloseCursor() {}

        //Disposes of the object.
        public virtual void Dispose()
        {
            //Call CloseCursor to clear any native objects.
            CloseCursor();
        }

        /// <summary>
        /// Always reports no data and a null value.
        /// </summary>
        public bool GetMetadata(MetadataSourceColumnTag columnTag, long offset, long maxSize, out object out_data)
        {
            out_data = null;
            return false;
        }

        /// <summary>
        /// Has no rows, so the first move already ends the result.
        /// </summary>
        public bool MoveToNextRow()
        {
            return false;
        }
    }
}
