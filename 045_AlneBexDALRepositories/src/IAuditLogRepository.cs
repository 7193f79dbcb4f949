using System.Collections.Generic;
using static LinqLayer.AuditCore;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Reads deletion history from the audit log rather than from the live tables.
    /// </summary>
    public interface IAuditLogRepository
    {
        /// <summary>
        /// Returns ALL objects of a certain type that have been deleted within a certain date range.
        /// </summary>
        /// <param name="objectType">The entity type - just the name of the class, not the fully qualified path</param>
        /// <param name="beginDate">date in "yyyyMMdd" format that indicates when the beginning of the query range</param>
        /// <param name="endDate">date in "yyyyMMdd" format that indicates when the end of the query range</param>
        List<AuditHistory.AuditEntry> GetObjectDeletedItemsByAuditDate(string objectType, string beginDate, string endDate);
    }
}
