/*
 * Reads the deleted-item audit entries for one object name and date range from an AuditCore that
 * the injected factory builds once. It returns only the AuditItems list of the result.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class AuditLogRepository : IAuditLogRepository
    {
        readonly AuditCore auditCore;
        AuditCore AuditCore
        {
            get { return auditCore; }
        }
        
        public AuditLogRepository(Func<AuditCore> auditCoreFactory)
        {
            auditCore = auditCoreFactory();
        }
      
        public List<AuditCore.AuditHistory.AuditEntry> GetObjectDeletedItemsByAuditDate(string objectName, string beginDate, string endDate)
        {
            // The dates stay strings and are passed to AuditCore without being parsed.
            return AuditCore.GetObjectDeletedItemsByAuditDate(objectName, beginDate, endDate).AuditItems;
        }
    }
}
