/*
 * Serves metadata row by row: MoveToNextRow advances, GetMetadata reads a column chosen by tag,
 * and CloseCursor ends.
 */
using System;

namespace Renbevia.DotNetDSI.DataEngine
{
    public interface IMetadataSource : IDisposable {

        #region Public Methods
        void CloseCursor();
        bool GetMetadata(MetadataSourceColumnTag columnTag, long offset, long maxSize, out object out_data);
        bool MoveToNextRow();
        #endregion
    }
}
