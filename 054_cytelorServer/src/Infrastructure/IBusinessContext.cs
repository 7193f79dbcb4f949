using System;
using System.Collections.Generic;
using cytelor.Data;

namespace cytelor.Server.Infrastructure
{
    /// <summary>
    /// One API request's work: its database context, who made it and what it may see.
    /// </summary>
    public interface IBusinessContext : IDisposable
    {
        IDbContext Db { get; }
        IEmployee Employee { get; }
        IList<IContact> Contacts { get; }
        string Scope { get; }
        bool IsAuthorizedStaff { get; }
        bool IsAuthorizedClient { get; }
        IDictionary<string, object> Claims { get; }
        IQueryHandler Query { get; }
        bool HasAccessToContact(int contactID);
    }
}
