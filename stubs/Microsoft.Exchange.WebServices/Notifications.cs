// Stand-in for the EWS Managed API (not served): pull subscriptions. The watermark is the number of the last change
// of the mailbox's change log that the subscriber has seen; GetEvents hands out the later changes in its folders.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public abstract class NotificationEvent
    {
        public EventType EventType { get; internal set; }
        public DateTime TimeStamp { get; internal set; }
        public FolderId ParentFolderId { get; internal set; }
        public FolderId OldParentFolderId { get; internal set; }
    }

    public class ItemEvent : NotificationEvent
    {
        public ItemId ItemId { get; internal set; }
        public ItemId OldItemId { get; internal set; }
    }

    public class GetEventsResults
    {
        internal GetEventsResults(List<ItemEvent> events, string newWatermark) { ItemEvents = new Collection<ItemEvent>(events); NewWatermark = newWatermark; }
        public Collection<ItemEvent> ItemEvents { get; }
        public IEnumerable<NotificationEvent> AllEvents => ItemEvents;
        public string NewWatermark { get; }
        public bool MoreAvailable => false;
    }

    public class PullSubscription
    {
        private readonly ExchangeService service;
        private readonly List<string> folders;
        private readonly EventType[] eventTypes;
        private bool unsubscribed;

        internal PullSubscription(ExchangeService service, List<string> folders, EventType[] eventTypes, string watermark)
        {
            this.service = service;
            this.folders = folders;
            this.eventTypes = eventTypes ?? new EventType[0];
            Id = Guid.NewGuid().ToString("N");
            Watermark = watermark;
        }

        public string Id { get; }
        public string Watermark { get; private set; }
        public bool? MoreEventsAvailable { get; private set; }

        public GetEventsResults GetEvents()
        {
            if (unsubscribed || !long.TryParse(Watermark, out long seen))
                throw new ServiceResponseException(ServiceError.ErrorInvalidOperation, "The specified subscription was not found.");
            return service.Request("GetEvents", m =>
            {
                var events = m.Events
                    .Where(e => e.Number > seen && (folders.Contains(e.FolderId) || (e.OldFolderId != null && folders.Contains(e.OldFolderId))))
                    .Where(e => eventTypes.Length == 0 || eventTypes.Contains(e.Type))
                    .Select(e => new ItemEvent
                    {
                        EventType = e.Type, TimeStamp = e.TimeStamp, ItemId = new ItemId(e.ItemId), ParentFolderId = new FolderId(e.FolderId),
                        OldItemId = e.OldItemId == null ? null : new ItemId(e.OldItemId), OldParentFolderId = e.OldFolderId == null ? null : new FolderId(e.OldFolderId)
                    }).ToList();
                Watermark = m.LastEvent.ToString();
                MoreEventsAvailable = false;
                return new GetEventsResults(events, Watermark);
            });
        }

        public void Unsubscribe() { unsubscribed = true; }
    }
}
