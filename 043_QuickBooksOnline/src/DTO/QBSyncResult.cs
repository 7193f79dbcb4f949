/*
 * Outcome of a sync write: one constructor sets the QuickBooks Id and SyncToken, the other sets
 * only Exception, so a null Exception marks success.
 */
using System;

namespace QuickBooksOnline.DTO
{
    public class QBSyncResult
    {
        public string QBSyncId { get; set; }
        public string QBOSyncToken { get; set; }
        public Exception Exception { get; set; }
        public QBSyncResult(string syncId, string syncToken)
        {

            this.QBSyncId = syncId;
            this.QBOSyncToken = syncToken;

        }
        public QBSyncResult(Exception _exception)
        {
            this.Exception = _exception;
        }
    }
}
