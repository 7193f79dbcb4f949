// Stand-in for the EWS Managed API (not served): mailbox items and folders. Each call that reads or changes the
// mailbox goes through the service to the local store, which logs every change for the pull subscriptions.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace Microsoft.Exchange.WebServices.Data
{
    [Serializable]
    public class Item
    {
        [NonSerialized] private ExchangeService service;

        public Item(ExchangeService service) { this.service = service; }

        public ExchangeService Service => service;
        // Identity has no setter at all, so that mapping a model onto an item never writes it.
        internal ItemId id;
        internal FolderId parentFolderId;
        public ItemId Id => id;
        public FolderId ParentFolderId => parentFolderId;
        public string ItemClass { get; set; } = "IPM.Note";
        public string Subject { get; set; }
        public MessageBody Body { get; set; } = new MessageBody(BodyType.Text, string.Empty);
        public DateTime DateTimeCreated => dateTimeCreated;
        public DateTime LastModifiedTime => lastModifiedTime;
        public DateTime DateTimeReceived => dateTimeReceived;
        internal DateTime dateTimeCreated, lastModifiedTime, dateTimeReceived;
        public DateTime DateTimeSent { get; set; }
        public Importance Importance { get; set; } = Importance.Normal;
        public Sensitivity Sensitivity { get; set; }
        public StringList Categories { get; set; } = new StringList();
        public ExtendedPropertyCollection ExtendedProperties { get; } = new ExtendedPropertyCollection();
        public AttachmentCollection Attachments { get; } = new AttachmentCollection();
        public bool HasAttachments => Attachments.Count > 0;
        public virtual MimeContent MimeContent { get; set; }
        public bool IsReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; } = 15;
        public DateTime ReminderDueBy { get; set; }
        public bool IsNew => Id == null;

        internal void Attach(ExchangeService owner) { service = owner; }

        protected virtual WellKnownFolderName DefaultFolder => WellKnownFolderName.Drafts;

        public static Item Bind(ExchangeService service, ItemId id) => Bind(service, id, null);

        public static Item Bind(ExchangeService service, ItemId id, PropertySet propertySet)
        {
            return service.Request("GetItem", m =>
            {
                var item = m.Item(id.UniqueId);
                item.Attach(service);
                return item;
            });
        }

        internal static T Bind<T>(ExchangeService service, ItemId id) where T : Item
        {
            var item = Bind(service, id, null);
            if (!(item is T typed))
                throw new ServiceResponseException(ServiceError.ErrorItemNotFound, $"The item is not a {typeof(T).Name}.");
            return typed;
        }

        /// <summary>Reads the item again from the store.</summary>
        public void Load() => Load(null);

        public void Load(PropertySet propertySet)
        {
            var stored = Bind(service, Id, propertySet);
            foreach (var property in GetType().GetProperties().Where(p => p.CanWrite && p.GetSetMethod(true) != null && p.DeclaringType != typeof(object)))
                property.GetSetMethod(true).Invoke(this, new[] { property.GetValue(stored) });
            foreach (var field in GetType().GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Where(f => f.IsAssembly))
                field.SetValue(this, field.GetValue(stored));
            ExtendedProperties.CopyFrom(stored.ExtendedProperties);
            Attachments.CopyFrom(stored.Attachments);
        }

        public void Save() => Save(new FolderId(DefaultFolder));
        public void Save(WellKnownFolderName parentFolderName) => Save(new FolderId(parentFolderName));

        public void Save(FolderId parentFolderId)
        {
            service.Request("CreateItem", m => Create(m, parentFolderId));
        }

        internal void Create(Mailbox m, FolderId parentFolderId)
        {
            var folder = m.Folder(parentFolderId);
            id = new ItemId(Guid.NewGuid().ToString("N"));
            this.parentFolderId = folder.Id;
            dateTimeCreated = lastModifiedTime = DateTime.Now;
            if (DateTimeReceived == default(DateTime)) dateTimeReceived = DateTimeCreated;
            OnSaving(m);
            m.Items.Add(this);
            m.Log(EventType.Created, this);
            if (this is EmailMessage && folder.Id.UniqueId == "inbox")
                m.Log(EventType.NewMail, this);
        }

        public void Update(ConflictResolutionMode conflictResolutionMode)
        {
            service.Request("UpdateItem", m =>
            {
                int index = m.Items.FindIndex(i => i.Id.UniqueId == Id.UniqueId);
                lastModifiedTime = DateTime.Now;
                OnSaving(m);
                if (index >= 0)
                {
                    m.Items[index] = this;
                    m.Log(EventType.Modified, this);
                }
                else
                    OnUpdatingOccurrence(m);
            });
        }

        public void Delete(DeleteMode deleteMode)
        {
            service.Request("DeleteItem", m =>
            {
                var stored = m.Items.FirstOrDefault(i => i.Id.UniqueId == Id.UniqueId);
                if (stored == null || (stored as Appointment)?.AppointmentType == AppointmentType.Exception)
                {
                    OnDeletingOccurrence(m);
                    return;
                }
                if (deleteMode == DeleteMode.MoveToDeletedItems && stored.ParentFolderId.UniqueId != "deleteditems")
                {
                    var from = stored.ParentFolderId;
                    stored.parentFolderId = m.Folder(new FolderId(WellKnownFolderName.DeletedItems)).Id;
                    m.Log(EventType.Moved, stored, from, stored.Id);
                }
                else
                {
                    m.Items.Remove(stored);
                    m.Items.RemoveAll(i => (i as Appointment)?.MasterId == stored.Id.UniqueId);
                    m.Log(EventType.Deleted, stored);
                }
            });
        }

        public void Move(FolderId destinationFolderId)
        {
            service.Request("MoveItem", m =>
            {
                var stored = m.Item(Id.UniqueId);
                var from = stored.ParentFolderId;
                stored.parentFolderId = parentFolderId = m.Folder(destinationFolderId).Id;
                m.Log(EventType.Moved, stored, from, stored.Id);
            });
        }

        internal virtual void OnSaving(Mailbox m) { }
        internal virtual void OnUpdatingOccurrence(Mailbox m) => throw new ServiceResponseException(ServiceError.ErrorItemNotFound, "The specified object was not found in the store.");
        internal virtual void OnDeletingOccurrence(Mailbox m) => throw new ServiceResponseException(ServiceError.ErrorItemNotFound, "The specified object was not found in the store.");

        public void SetExtendedProperty(ExtendedPropertyDefinition extendedPropertyDefinition, object value) => ExtendedProperties.Set(extendedPropertyDefinition, value);
        public bool RemoveExtendedProperty(ExtendedPropertyDefinition extendedPropertyDefinition) => ExtendedProperties.Remove(extendedPropertyDefinition);

        public bool TryGetProperty<T>(PropertyDefinitionBase propertyDefinition, out T value)
        {
            var found = propertyDefinition.ValueOf(this);
            value = found is T typed ? typed : default(T);
            return found is T;
        }
    }

    [Serializable]
    public class Contact : Item
    {
        public Contact(ExchangeService service) : base(service) { ItemClass = "IPM.Contact"; }
        protected override WellKnownFolderName DefaultFolder => WellKnownFolderName.Contacts;

        public string GivenName { get; set; }
        public string MiddleName { get; set; }
        public string Surname { get; set; }
        public string Initials { get; set; }
        public string NickName { get; set; }
        public string CompanyName { get; set; }
        public string JobTitle { get; set; }
        public string Department { get; set; }
        public string OfficeLocation { get; set; }
        public string Profession { get; set; }
        public string BusinessHomePage { get; set; }
        public string FileAs { get; set; }
        public FileAsMapping FileAsMapping { get; set; }
        public DateTime? Birthday { get; set; }
        public DateTime? WeddingAnniversary { get; set; }
        public string SpouseName { get; set; }
        public string AssistantName { get; set; }
        public string Manager { get; set; }
        public PhoneNumberDictionary PhoneNumbers { get; set; } = new PhoneNumberDictionary();
        public EmailAddressDictionary EmailAddresses { get; set; } = new EmailAddressDictionary();
        public PhysicalAddressDictionary PhysicalAddresses { get; set; } = new PhysicalAddressDictionary();
        public string DisplayName { get; internal set; }
        public CompleteName CompleteName => new CompleteName(this);
        public bool HasPicture => GetContactPictureAttachment() != null;

        public static new Contact Bind(ExchangeService service, ItemId id) => Bind<Contact>(service, id);
        public static new Contact Bind(ExchangeService service, ItemId id, PropertySet propertySet) => Bind<Contact>(service, id);

        internal override void OnSaving(Mailbox m)
        {
            DisplayName = string.Join(" ", new[] { GivenName, MiddleName, Surname }.Where(s => !string.IsNullOrEmpty(s)));
            if (FileAsMapping == FileAsMapping.SurnameCommaGivenName)
                FileAs = string.IsNullOrEmpty(GivenName) ? Surname : $"{Surname}, {GivenName}";
        }

        public void SetContactPicture(byte[] content)
        {
            RemoveContactPicture();
            Attachments.AddFileAttachment("ContactPicture.jpg", content).IsContactPhoto = true;
        }

        public void SetContactPicture(string fileName) => SetContactPicture(File.ReadAllBytes(fileName));

        public void RemoveContactPicture()
        {
            var picture = GetContactPictureAttachment();
            if (picture != null) Attachments.Remove(picture);
        }

        public FileAttachment GetContactPictureAttachment() => Attachments.OfType<FileAttachment>().FirstOrDefault(a => a.IsContactPhoto);
    }

    [Serializable]
    public class Task : Item
    {
        public Task(ExchangeService service) : base(service) { ItemClass = "IPM.Task"; }
        protected override WellKnownFolderName DefaultFolder => WellKnownFolderName.Tasks;

        public DateTime? StartDate { get; set; }
        public DateTime? DueDate { get; set; }
        public DateTime? CompleteDate { get; set; }
        public TaskStatus Status { get; set; }
        public double PercentComplete { get; set; }
        public bool IsComplete => Status == TaskStatus.Completed;
        public int? ActualWork { get; set; }
        public int? TotalWork { get; set; }
        public string Owner { get; set; }
        public string BillingInformation { get; set; }
        public string Mileage { get; set; }

        public static new Task Bind(ExchangeService service, ItemId id) => Bind<Task>(service, id);
        public static new Task Bind(ExchangeService service, ItemId id, PropertySet propertySet) => Bind<Task>(service, id);

        internal override void OnSaving(Mailbox m)
        {
            if (Status == TaskStatus.Completed)
            {
                PercentComplete = 100;
                if (CompleteDate == null) CompleteDate = DateTime.Now;
            }
        }
    }

    [Serializable]
    public class EmailMessage : Item
    {
        public EmailMessage(ExchangeService service) : base(service) { ItemClass = "IPM.Note"; }

        public EmailAddress From { get; set; }
        public EmailAddress Sender { get; set; }
        public EmailAddress ReceivedBy { get; set; }
        public EmailAddressCollection ToRecipients { get; } = new EmailAddressCollection();
        public EmailAddressCollection CcRecipients { get; } = new EmailAddressCollection();
        public EmailAddressCollection BccRecipients { get; } = new EmailAddressCollection();
        public bool IsRead { get; set; }
        public string InternetMessageId { get; internal set; }

        public static new EmailMessage Bind(ExchangeService service, ItemId id) => Bind<EmailMessage>(service, id);
        public static new EmailMessage Bind(ExchangeService service, ItemId id, PropertySet propertySet) => Bind<EmailMessage>(service, id);

        /// <summary>Sends the message (no transport here: it is only kept in Sent Items).</summary>
        public void SendAndSaveCopy() => SendAndSaveCopy(new FolderId(WellKnownFolderName.SentItems));
        public void SendAndSaveCopy(WellKnownFolderName destinationFolderName) => SendAndSaveCopy(new FolderId(destinationFolderName));

        public void SendAndSaveCopy(FolderId destinationFolderId)
        {
            DateTimeSent = DateTime.Now;
            Save(destinationFolderId);
        }

        internal override void OnSaving(Mailbox m)
        {
            if (Sender == null) Sender = From;
            if (From == null) From = Sender;
            if (DateTimeSent == default(DateTime)) DateTimeSent = DateTimeCreated;
            if (InternetMessageId == null) InternetMessageId = $"<{Id.UniqueId}@{m.Owner}>";
        }

        /// <summary>The message as an Internet message (RFC 5322 with MIME parts for the body and the attachments).</summary>
        public override MimeContent MimeContent
        {
            get { return base.MimeContent ?? (Id == null ? null : new MimeContent("utf-8", Encoding.UTF8.GetBytes(ToMime()))); }
            set { base.MimeContent = value; }
        }

        private string ToMime()
        {
            string boundary = "=_" + Id.UniqueId;
            var mime = new StringBuilder();
            mime.Append($"From: {From}\r\nTo: {string.Join(", ", ToRecipients)}\r\n");
            if (CcRecipients.Count > 0) mime.Append($"Cc: {string.Join(", ", CcRecipients)}\r\n");
            mime.Append($"Subject: {Subject}\r\nDate: {DateTimeSent.ToUniversalTime():R}\r\nMessage-ID: {InternetMessageId}\r\nMIME-Version: 1.0\r\n");
            mime.Append($"Content-Type: multipart/mixed; boundary=\"{boundary}\"\r\n\r\n");
            mime.Append($"--{boundary}\r\nContent-Type: text/{(Body?.BodyType == BodyType.HTML ? "html" : "plain")}; charset=utf-8\r\n\r\n{Body?.Text}\r\n");
            foreach (var attachment in Attachments.OfType<FileAttachment>())
                mime.Append($"--{boundary}\r\nContent-Type: {attachment.ContentType ?? "application/octet-stream"}; name=\"{attachment.Name}\"\r\nContent-Disposition: attachment; filename=\"{attachment.Name}\"\r\nContent-Transfer-Encoding: base64\r\n\r\n{Convert.ToBase64String(attachment.Content ?? new byte[0], Base64FormattingOptions.InsertLineBreaks)}\r\n");
            mime.Append($"--{boundary}--\r\n");
            return mime.ToString();
        }
    }

    [Serializable]
    public class Folder
    {
        [NonSerialized] private ExchangeService service;

        public Folder(ExchangeService service) { this.service = service; }

        public ExchangeService Service { get { return service; } internal set { service = value; } }
        public FolderId Id { get; internal set; }
        public FolderId ParentFolderId { get; internal set; }
        public string DisplayName { get; set; }
        public string FolderClass { get; set; }

        public static Folder Bind(ExchangeService service, WellKnownFolderName name) => Bind(service, new FolderId(name), null);
        public static Folder Bind(ExchangeService service, FolderId id) => Bind(service, id, null);

        public static Folder Bind(ExchangeService service, FolderId id, PropertySet propertySet)
        {
            return service.Request("GetFolder", m =>
            {
                var folder = m.Folder(id);
                folder.Service = service;
                return folder;
            });
        }

        public void Save(WellKnownFolderName parentFolderName) => Save(new FolderId(parentFolderName));

        public void Save(FolderId parentFolderId)
        {
            service.Request("CreateFolder", m =>
            {
                ParentFolderId = m.Folder(parentFolderId).Id;
                Id = new FolderId(Guid.NewGuid().ToString("N"));
                m.Folders.Add(this);
            });
        }
    }

    /// <summary>A folder of calendar items.</summary>
    [Serializable]
    public class CalendarFolder : Folder
    {
        public CalendarFolder(ExchangeService service) : base(service) { FolderClass = "IPF.Appointment"; }
        public static new CalendarFolder Bind(ExchangeService service, FolderId id)
        {
            var folder = Folder.Bind(service, id, null);
            return new CalendarFolder(service) { Id = folder.Id, ParentFolderId = folder.ParentFolderId, DisplayName = folder.DisplayName };
        }

        public FindItemsResults<Appointment> FindAppointments(CalendarView view) => Service.FindAppointments(Id, view);
    }

    [Serializable]
    public abstract class Attachment
    {
        public string Id { get; internal set; } = Guid.NewGuid().ToString("N");
        public string Name { get; set; }
        public string ContentType { get; set; }
        public virtual int Size => 0;

        /// <summary>The store hands out attachments with their content, so there is nothing more to fetch.</summary>
        public void Load() { }
    }

    [Serializable]
    public class FileAttachment : Attachment
    {
        public byte[] Content { get; internal set; }
        public bool IsContactPhoto { get; set; }
        public override int Size => Content?.Length ?? 0;
        public void Load(string fileName) => File.WriteAllBytes(fileName, Content ?? new byte[0]);
        public void Load(Stream stream) => stream.Write(Content ?? new byte[0], 0, Size);
    }

    [Serializable]
    public class AttachmentCollection : IEnumerable<Attachment>
    {
        private readonly List<Attachment> items = new List<Attachment>();
        public int Count => items.Count;
        public Attachment this[int index] => items[index];

        public FileAttachment AddFileAttachment(string fileName) => AddFileAttachment(Path.GetFileName(fileName), fileName);
        public FileAttachment AddFileAttachment(string name, string fileName) => AddFileAttachment(name, File.ReadAllBytes(fileName));
        public FileAttachment AddFileAttachment(string name, Stream contentStream)
        {
            var buffer = new MemoryStream();
            contentStream.CopyTo(buffer);
            return AddFileAttachment(name, buffer.ToArray());
        }
        public FileAttachment AddFileAttachment(string name, byte[] content)
        {
            var attachment = new FileAttachment { Name = name, Content = content };
            items.Add(attachment);
            return attachment;
        }
        public bool Remove(Attachment attachment) => items.Remove(attachment);
        public void Clear() => items.Clear();
        internal void CopyFrom(AttachmentCollection other) { items.Clear(); items.AddRange(other.items); }
        public IEnumerator<Attachment> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
