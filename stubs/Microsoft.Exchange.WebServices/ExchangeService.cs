// Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data, not served): the service object and its
// connection settings. There is no Exchange server: the service's Url names a local folder (file:///path), the
// store, which holds one folder per mailbox named after its login. A mailbox accepts the password in its file
// "password" (WebCredentials) or the token in its file "token" (OAuthCredentials for the impersonated user).
using System;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public enum ExchangeVersion { Exchange2007_SP1, Exchange2010, Exchange2010_SP1, Exchange2010_SP2, Exchange2013, Exchange2013_SP1 }

    [Flags]
    public enum TraceFlags : long { None = 0, EwsRequest = 1, EwsResponse = 2, EwsResponseHttpHeaders = 4, All = long.MaxValue }

    public interface ITraceListener
    {
        void Trace(string traceType, string traceMessage);
    }

    public abstract class ExchangeCredentials
    {
    }

    public class WebCredentials : ExchangeCredentials
    {
        public WebCredentials(string username, string password) { UserName = username; Password = password; }
        public WebCredentials(string username, string password, string domain) : this(username, password) { Domain = domain; }
        public string UserName { get; }
        public string Password { get; }
        public string Domain { get; }
    }

    public class OAuthCredentials : ExchangeCredentials
    {
        public OAuthCredentials(string token) { Token = token; }
        public string Token { get; }
    }

    public enum ConnectingIdType { PrincipalName, SID, SmtpAddress }

    public class ImpersonatedUserId
    {
        public ImpersonatedUserId(ConnectingIdType idType, string id) { IdType = idType; Id = id; }
        public ConnectingIdType IdType { get; set; }
        public string Id { get; set; }
    }

    public class ExchangeService
    {
        public ExchangeService() : this(ExchangeVersion.Exchange2013_SP1) { }
        public ExchangeService(ExchangeVersion requestedServerVersion) { RequestedServerVersion = requestedServerVersion; }

        public ExchangeVersion RequestedServerVersion { get; }
        public Uri Url { get; set; }
        public ExchangeCredentials Credentials { get; set; }
        public ImpersonatedUserId ImpersonatedUserId { get; set; }
        public ITraceListener TraceListener { get; set; }
        public bool TraceEnabled { get; set; }
        public TraceFlags TraceFlags { get; set; }
        public int Timeout { get; set; } = 100000;

        internal T Request<T>(string what, Func<Mailbox, T> work)
        {
            if (TraceEnabled && TraceListener != null)
                TraceListener.Trace("EwsRequest", what);
            return MailboxStore.Use(this, work);
        }

        internal void Request(string what, Action<Mailbox> work)
        {
            Request<object>(what, m => { work(m); return null; });
        }

        public FindItemsResults<Item> FindItems(FolderId parentFolderId, ItemView view) => FindItems(parentFolderId, null, view);
        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, ItemView view) => FindItems(new FolderId(parentFolderName), null, view);
        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, SearchFilter searchFilter, ItemView view) => FindItems(new FolderId(parentFolderName), searchFilter, view);

        public FindItemsResults<Item> FindItems(FolderId parentFolderId, SearchFilter searchFilter, ItemView view)
        {
            return Request("FindItems", m =>
            {
                var folder = m.Folder(parentFolderId);
                var all = m.Items.Where(i => i.ParentFolderId.UniqueId == folder.Id.UniqueId && (searchFilter == null || searchFilter.Matches(i)))
                    .OrderBy(i => i.DateTimeCreated).ToList();
                var page = all.Skip(view.Offset).Take(view.PageSize).ToList();
                page.ForEach(i => i.Attach(this));
                return new FindItemsResults<Item>(page, all.Count, view.Offset + page.Count < all.Count);
            });
        }

        /// <summary>Single items, and the occurrences and exceptions of series, that take place in the view's range.</summary>
        public FindItemsResults<Appointment> FindAppointments(FolderId parentFolderId, CalendarView calendarView)
        {
            var found = FindItems(parentFolderId, calendarView);
            return new FindItemsResults<Appointment>(found.Cast<Appointment>().ToList(), found.TotalCount, false);
        }

        public FindItemsResults<Item> FindItems(FolderId parentFolderId, CalendarView calendarView)
        {
            return Request("FindItems", m =>
            {
                var folder = m.Folder(parentFolderId);
                var found = new List<Item>();
                foreach (var a in m.Items.OfType<Appointment>().Where(i => i.ParentFolderId.UniqueId == folder.Id.UniqueId))
                {
                    if (a.AppointmentType == AppointmentType.Single)
                    {
                        if (a.Start < calendarView.EndDate && a.End > calendarView.StartDate) found.Add(a);
                    }
                    else if (a.AppointmentType == AppointmentType.RecurringMaster)
                        found.AddRange(m.Occurrences(a).Where(o => o.Start < calendarView.EndDate && o.End > calendarView.StartDate));
                }
                found = found.OrderBy(i => ((Appointment)i).Start).Take(calendarView.MaxItemsReturned ?? int.MaxValue).ToList();
                found.ForEach(i => i.Attach(this));
                return new FindItemsResults<Item>(found, found.Count, false);
            });
        }

        public FindFoldersResults FindFolders(WellKnownFolderName parentFolderName, FolderView view) => FindFolders(new FolderId(parentFolderName), null, view);
        public FindFoldersResults FindFolders(FolderId parentFolderId, FolderView view) => FindFolders(parentFolderId, null, view);

        public FindFoldersResults FindFolders(FolderId parentFolderId, SearchFilter searchFilter, FolderView view)
        {
            return Request("FindFolders", m =>
            {
                var parent = m.Folder(parentFolderId);
                var found = new List<Folder>();
                void Walk(Folder p)
                {
                    foreach (var f in m.Folders.Where(x => x.ParentFolderId?.UniqueId == p.Id.UniqueId))
                    {
                        if (searchFilter == null || searchFilter.Matches(f)) found.Add(f);
                        if (view.Traversal == FolderTraversal.Deep) Walk(f);
                    }
                }
                Walk(parent);
                var page = found.Skip(view.Offset).Take(view.PageSize).ToList();
                page.ForEach(f => f.Service = this);
                return new FindFoldersResults(page, found.Count, view.Offset + page.Count < found.Count);
            });
        }

        /// <summary>The store always hands out whole items, so this only refreshes them.</summary>
        public void LoadPropertiesForItems(IEnumerable<Item> items, PropertySet propertySet)
        {
            foreach (var item in items.ToList())
                item.Load(propertySet);
        }

        public PullSubscription SubscribeToPullNotifications(IEnumerable<FolderId> folderIds, int timeout, string watermark, params EventType[] eventTypes)
        {
            return Request("Subscribe", m =>
            {
                var folders = folderIds.Select(f => m.Folder(f).Id.UniqueId).ToList();
                return new PullSubscription(this, folders, eventTypes, string.IsNullOrEmpty(watermark) ? m.LastEvent.ToString() : watermark);
            });
        }
    }

    public class ServiceRequestException : Exception
    {
        public ServiceRequestException(string message) : base(message) { }
        public ServiceRequestException(string message, Exception innerException) : base(message, innerException) { }
    }

    public enum ServiceError { NoError, ErrorItemNotFound, ErrorFolderNotFound, ErrorExceededConnectionCount, ErrorAccessDenied, ErrorInvalidOperation, ErrorServerBusy }

    public class ServiceResponseException : Exception
    {
        public ServiceResponseException(ServiceError errorCode, string message) : base(message) { ErrorCode = errorCode; }
        public ServiceError ErrorCode { get; }
    }

    /// <summary>Throttling: the server asks the client to wait before it tries again.</summary>
    public class ServerBusyException : ServiceResponseException
    {
        public ServerBusyException(string message, long backOffMilliseconds) : base(ServiceError.ErrorServerBusy, message) { BackOffMilliseconds = backOffMilliseconds; }
        public long BackOffMilliseconds { get; }
    }

    public class ServiceVersionException : Exception
    {
        public ServiceVersionException(string message) : base(message) { }
    }

    public class ServiceObjectPropertyException : Exception
    {
        public ServiceObjectPropertyException(string message) : base(message) { }
    }
}
