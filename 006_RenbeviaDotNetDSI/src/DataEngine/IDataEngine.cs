/*
 * Prepare turns SQL text into an IQueryExecutor, and the two metadata methods return IResultSet
 * rows.
 */
using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    public interface IDataEngine : IDisposable
    {
        bool IsDirectExecute
        {
            get;
            set;
        }
        /// <summary>
        /// This takes a string identifier, whereas MakeNewMetadataResult takes a MetadataSourceID
        /// value.
        /// </summary>
        IResultSet MakeNewCustomMetadataResult(string metadataID, IList<object> filterValues, string escapeChar, string identifierQuoteChar,
            bool filterAsIdentifier);
        IResultSet MakeNewMetadataResult(MetadataSourceID metadataID, IList<object> filterValues, string escapeChar, string identifierQuoteChar,
            bool filterAsIdentifier);
        IQueryExecutor Prepare(string sqlQuery);
    }
}
