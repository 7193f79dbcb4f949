// Stand-in for the EWS Managed API (not served): ids, enums, values, collections, property sets, views and search filters.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public enum WellKnownFolderName { MsgFolderRoot, Inbox, SentItems, DeletedItems, Drafts, Contacts, Calendar, Tasks }
    public enum FolderTraversal { Shallow, Deep }
    public enum BodyType { HTML, Text }
    public enum Importance { Low, Normal, High }
    public enum Sensitivity { Normal, Personal, Private, Confidential }
    public enum LegacyFreeBusyStatus { Free, Tentative, Busy, OOF, WorkingElsewhere, NoData }
    public enum AppointmentType { Single, Occurrence, Exception, RecurringMaster }
    public enum TaskStatus { NotStarted, InProgress, Completed, WaitingOnOthers, Deferred }
    public enum ConflictResolutionMode { NeverOverwrite, AutoResolve, AlwaysOverwrite }
    public enum DeleteMode { HardDelete, SoftDelete, MoveToDeletedItems }
    public enum SendInvitationsMode { SendToNone, SendOnlyToAll, SendToAllAndSaveCopy }
    public enum SendInvitationsOrCancellationsMode { SendToNone, SendOnlyToAll, SendOnlyToChanged, SendToAllAndSaveCopy, SendToChangedAndSaveCopy }
    public enum SendCancellationsMode { SendToNone, SendOnlyToAll, SendToAllAndSaveCopy }
    public enum AffectedTaskOccurrence { AllOccurrences, SpecifiedOccurrenceOnly }
    public enum EventType { Status, NewMail, Deleted, Modified, Moved, Copied, Created, FreeBusyChanged }
    public enum BasePropertySet { IdOnly, FirstClassProperties }
    public enum MapiPropertyType { String, Integer, Boolean, SystemTime, Binary, Double, Long }
    public enum DefaultExtendedPropertySet { Meeting, Appointment, Common, PublicStrings, Address, InternetHeaders, CalendarAssistant, UnifiedMessaging, Task }
    public enum PhoneNumberKey { AssistantPhone, BusinessFax, BusinessPhone, BusinessPhone2, Callback, CarPhone, CompanyMainPhone, HomeFax, HomePhone, HomePhone2, Isdn, MobilePhone, OtherFax, OtherTelephone, Pager, PrimaryPhone, RadioPhone, Telex, TtyTddPhone }
    public enum EmailAddressKey { EmailAddress1, EmailAddress2, EmailAddress3 }
    public enum PhysicalAddressKey { Business, Home, Other }
    public enum FileAsMapping { None, SurnameCommaGivenName, GivenNameSpaceSurname, Company, SurnameCommaGivenNameCompany, CompanySurnameGivenName, SurnameGivenName, SurnameGivenNameCompany, CompanySurnameCommaGivenName, SurnameCompany, CompanySurname, SurnameSpaceGivenName, DisplayName, FileAs }
    public enum DayOfTheWeek { Sunday, Monday, Tuesday, Wednesday, Thursday, Friday, Saturday, Day, Weekday, WeekendDay }
    public enum DayOfTheWeekIndex { First, Second, Third, Fourth, Last }
    public enum Month { January = 1, February, March, April, May, June, July, August, September, October, November, December }
    public enum LogicalOperator { And, Or }

    [Serializable]
    public class ItemId
    {
        public ItemId(string uniqueId) { UniqueId = uniqueId; }
        public string UniqueId { get; }
        public string ChangeKey { get; set; }
        public override bool Equals(object obj) => obj is ItemId other && other.UniqueId == UniqueId;
        public override int GetHashCode() => (UniqueId ?? "").GetHashCode();
        public override string ToString() => UniqueId;
    }

    [Serializable]
    public class FolderId
    {
        public FolderId(string uniqueId) { UniqueId = uniqueId; }
        public FolderId(WellKnownFolderName folderName) { FolderName = folderName; UniqueId = folderName.ToString().ToLowerInvariant(); }
        public string UniqueId { get; }
        public WellKnownFolderName? FolderName { get; }
        public override bool Equals(object obj) => obj is FolderId other && other.UniqueId == UniqueId;
        public override int GetHashCode() => (UniqueId ?? "").GetHashCode();
        public override string ToString() => UniqueId;
        public static implicit operator FolderId(WellKnownFolderName folderName) => new FolderId(folderName);
        public static implicit operator FolderId(string uniqueId) => new FolderId(uniqueId);
    }

    [Serializable]
    public class MessageBody
    {
        public MessageBody() { }
        public MessageBody(string text) : this(BodyType.HTML, text) { }
        public MessageBody(BodyType bodyType, string text) { BodyType = bodyType; Text = text; }
        public BodyType BodyType { get; set; }
        public string Text { get; set; }
        public override string ToString() => Text;
        public static implicit operator MessageBody(string textBody) => new MessageBody(BodyType.HTML, textBody);
        public static implicit operator string(MessageBody messageBody) => messageBody?.Text;
    }

    [Serializable]
    public class EmailAddress
    {
        public EmailAddress() { }
        public EmailAddress(string smtpAddress) { Address = smtpAddress; }
        public EmailAddress(string name, string smtpAddress) { Name = name; Address = smtpAddress; }
        public string Name { get; set; }
        public string Address { get; set; }
        public string RoutingType { get; set; } = "SMTP";
        public override string ToString() => string.IsNullOrEmpty(Name) ? Address : $"{Name} <{Address}>";
        public static implicit operator EmailAddress(string smtpAddress) => new EmailAddress(smtpAddress);
    }

    [Serializable]
    public class EmailAddressCollection : IEnumerable<EmailAddress>
    {
        private readonly List<EmailAddress> items = new List<EmailAddress>();
        public int Count => items.Count;
        public EmailAddress this[int index] => items[index];
        public void Add(EmailAddress emailAddress) => items.Add(emailAddress);
        public EmailAddress Add(string smtpAddress) { var a = new EmailAddress(smtpAddress); items.Add(a); return a; }
        public EmailAddress Add(string name, string smtpAddress) { var a = new EmailAddress(name, smtpAddress); items.Add(a); return a; }
        public void AddRange(IEnumerable<EmailAddress> emailAddresses) => items.AddRange(emailAddresses);
        public void Clear() => items.Clear();
        public IEnumerator<EmailAddress> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    [Serializable]
    public class StringList : List<string>
    {
    }

    [Serializable]
    public class MimeContent
    {
        public MimeContent() { }
        public MimeContent(string characterSet, byte[] content) { CharacterSet = characterSet; Content = content; }
        public string CharacterSet { get; set; }
        public byte[] Content { get; set; }
        public override string ToString() => Content == null ? string.Empty : System.Text.Encoding.UTF8.GetString(Content);
    }

    /// <summary>Entries of a contact kept by key (phone numbers, e-mail addresses, postal addresses); a missing key reads as null.</summary>
    [Serializable]
    public abstract class DictionaryProperty<TKey, TEntry> : IEnumerable<TEntry>
    {
        protected readonly List<TEntry> Entries = new List<TEntry>();
        protected abstract TKey KeyOf(TEntry entry);
        protected TEntry Find(TKey key) => Entries.FirstOrDefault(e => KeyOf(e).Equals(key));
        protected void Put(TKey key, TEntry entry)
        {
            Entries.RemoveAll(e => KeyOf(e).Equals(key));
            if (entry != null) Entries.Add(entry);
        }
        public bool Contains(TKey key) => Find(key) != null;
        public IEnumerator<TEntry> GetEnumerator() => Entries.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    [Serializable]
    public class PhoneNumberDictionary : DictionaryProperty<PhoneNumberKey, PhoneNumberEntry>
    {
        protected override PhoneNumberKey KeyOf(PhoneNumberEntry entry) => entry.Key;
        public string this[PhoneNumberKey key]
        {
            get { return Find(key)?.PhoneNumber; }
            set { Put(key, value == null ? null : new PhoneNumberEntry(key, value)); }
        }
        public bool TryGetValue(PhoneNumberKey key, out string phoneNumber) { phoneNumber = this[key]; return Contains(key); }
    }

    [Serializable]
    public class EmailAddressDictionary : DictionaryProperty<EmailAddressKey, EmailAddressEntry>
    {
        protected override EmailAddressKey KeyOf(EmailAddressEntry entry) => entry.Key;
        public EmailAddress this[EmailAddressKey key]
        {
            get { return Find(key)?.EmailAddress; }
            set { Put(key, value == null ? null : new EmailAddressEntry { Key = key, EmailAddress = value }); }
        }
        public bool TryGetValue(EmailAddressKey key, out EmailAddress emailAddress) { emailAddress = this[key]; return Contains(key); }

        /// <summary>A contact's addresses given as one entry: that entry alone.</summary>
        public static implicit operator EmailAddressDictionary(EmailAddressEntry entry)
        {
            var dictionary = new EmailAddressDictionary();
            if (entry != null) dictionary[entry.Key] = entry.EmailAddress;
            return dictionary;
        }
    }

    [Serializable]
    public class PhysicalAddressDictionary : DictionaryProperty<PhysicalAddressKey, PhysicalAddressEntry>
    {
        protected override PhysicalAddressKey KeyOf(PhysicalAddressEntry entry) => entry.Key;
        public PhysicalAddressEntry this[PhysicalAddressKey key]
        {
            get { return Find(key); }
            set { if (value != null) value.Key = key; Put(key, value); }
        }
        public bool TryGetValue(PhysicalAddressKey key, out PhysicalAddressEntry entry) { entry = Find(key); return entry != null; }

        /// <summary>A contact's postal addresses given as one entry: that entry alone.</summary>
        public static implicit operator PhysicalAddressDictionary(PhysicalAddressEntry entry)
        {
            var dictionary = new PhysicalAddressDictionary();
            if (entry != null) dictionary[entry.Key] = entry;
            return dictionary;
        }
    }

    [Serializable]
    public class PhysicalAddressEntry
    {
        public PhysicalAddressKey Key { get; set; }
        public string Street { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string PostalCode { get; set; }
        public string CountryOrRegion { get; set; }
    }

    [Serializable]
    public class PhoneNumberEntry
    {
        public PhoneNumberEntry() { }
        public PhoneNumberEntry(PhoneNumberKey key, string phoneNumber) { Key = key; PhoneNumber = phoneNumber; }
        public PhoneNumberKey Key { get; set; }
        public string PhoneNumber { get; set; }
    }

    [Serializable]
    public class EmailAddressEntry
    {
        public EmailAddressKey Key { get; set; }
        public EmailAddress EmailAddress { get; set; }
        public string Address => EmailAddress?.Address;
    }

    [Serializable]
    public class CompleteName
    {
        internal CompleteName(Contact contact)
        {
            GivenName = contact.GivenName; MiddleName = contact.MiddleName; Surname = contact.Surname; Initials = contact.Initials;
            FullName = string.Join(" ", new[] { contact.GivenName, contact.MiddleName, contact.Surname }.Where(s => !string.IsNullOrEmpty(s)));
        }
        public string GivenName { get; }
        public string MiddleName { get; }
        public string Surname { get; }
        public string Initials { get; }
        public string FullName { get; }
    }

    [Serializable]
    public abstract class PropertyDefinitionBase
    {
        internal abstract object ValueOf(object owner);
    }

    /// <summary>A first-class property, read from the object by its name.</summary>
    public class PropertyDefinition : PropertyDefinitionBase
    {
        internal PropertyDefinition(string name) { Name = name; }
        public string Name { get; }
        internal override object ValueOf(object owner) => owner.GetType().GetProperty(Name)?.GetValue(owner);
    }

    [Serializable]
    public class ExtendedPropertyDefinition : PropertyDefinitionBase
    {
        public ExtendedPropertyDefinition(Guid propertySetId, string name, MapiPropertyType mapiType) { PropertySetId = propertySetId; Name = name; MapiType = mapiType; }
        public ExtendedPropertyDefinition(Guid propertySetId, int id, MapiPropertyType mapiType) { PropertySetId = propertySetId; Id = id; MapiType = mapiType; }
        public ExtendedPropertyDefinition(DefaultExtendedPropertySet propertySet, string name, MapiPropertyType mapiType) { PropertySet = propertySet; Name = name; MapiType = mapiType; }
        public ExtendedPropertyDefinition(int tag, MapiPropertyType mapiType) { Tag = tag; MapiType = mapiType; }
        public Guid? PropertySetId { get; }
        public DefaultExtendedPropertySet? PropertySet { get; }
        public string Name { get; }
        public int? Id { get; }
        public int? Tag { get; }
        public MapiPropertyType MapiType { get; }
        public override bool Equals(object obj) => obj is ExtendedPropertyDefinition d && d.PropertySetId == PropertySetId && d.PropertySet == PropertySet && d.Name == Name && d.Id == Id && d.Tag == Tag;
        public override int GetHashCode() => (Name ?? "").GetHashCode() ^ (Tag ?? 0) ^ (Id ?? 0);
        internal override object ValueOf(object owner) => (owner as Item)?.ExtendedProperties.FirstOrDefault(p => Equals(p.PropertyDefinition))?.Value;
    }

    [Serializable]
    public class ExtendedProperty
    {
        internal ExtendedProperty(ExtendedPropertyDefinition definition, object value) { PropertyDefinition = definition; Value = value; }
        public ExtendedPropertyDefinition PropertyDefinition { get; }
        public object Value { get; set; }
    }

    [Serializable]
    public class ExtendedPropertyCollection : IEnumerable<ExtendedProperty>
    {
        private readonly List<ExtendedProperty> items = new List<ExtendedProperty>();
        public int Count => items.Count;
        public ExtendedProperty this[int index] => items[index];
        internal void Set(ExtendedPropertyDefinition definition, object value)
        {
            var existing = items.FirstOrDefault(p => p.PropertyDefinition.Equals(definition));
            if (existing != null) existing.Value = value; else items.Add(new ExtendedProperty(definition, value));
        }
        internal bool Remove(ExtendedPropertyDefinition definition) => items.RemoveAll(p => p.PropertyDefinition.Equals(definition)) > 0;
        internal void CopyFrom(ExtendedPropertyCollection other) { items.Clear(); items.AddRange(other.items); }
        public IEnumerator<ExtendedProperty> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class PropertySet : IEnumerable<PropertyDefinitionBase>
    {
        private readonly List<PropertyDefinitionBase> additional = new List<PropertyDefinitionBase>();
        public PropertySet() : this(BasePropertySet.FirstClassProperties) { }
        public PropertySet(params PropertyDefinitionBase[] additionalProperties) : this(BasePropertySet.IdOnly, additionalProperties) { }
        public PropertySet(BasePropertySet basePropertySet, params PropertyDefinitionBase[] additionalProperties)
        {
            BasePropertySet = basePropertySet;
            additional.AddRange(additionalProperties);
        }
        public static PropertySet IdOnly => new PropertySet(BasePropertySet.IdOnly);
        public static PropertySet FirstClassProperties => new PropertySet(BasePropertySet.FirstClassProperties);
        public BasePropertySet BasePropertySet { get; set; }
        public BodyType? RequestedBodyType { get; set; }
        public void Add(PropertyDefinitionBase property) => additional.Add(property);
        public IEnumerator<PropertyDefinitionBase> GetEnumerator() => additional.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public static class ItemSchema
    {
        public static readonly PropertyDefinition Id = new PropertyDefinition("Id");
        public static readonly PropertyDefinition Subject = new PropertyDefinition("Subject");
        public static readonly PropertyDefinition ItemClass = new PropertyDefinition("ItemClass");
        public static readonly PropertyDefinition DateTimeCreated = new PropertyDefinition("DateTimeCreated");
        public static readonly PropertyDefinition DateTimeReceived = new PropertyDefinition("DateTimeReceived");
        public static readonly PropertyDefinition DateTimeSent = new PropertyDefinition("DateTimeSent");
        public static readonly PropertyDefinition LastModifiedTime = new PropertyDefinition("LastModifiedTime");
        public static readonly PropertyDefinition MimeContent = new PropertyDefinition("MimeContent");
        public static readonly PropertyDefinition Body = new PropertyDefinition("Body");
    }

    public static class AppointmentSchema
    {
        public static readonly PropertyDefinition Start = new PropertyDefinition("Start");
        public static readonly PropertyDefinition End = new PropertyDefinition("End");
        public static readonly PropertyDefinition AppointmentType = new PropertyDefinition("AppointmentType");
    }

    public static class TaskSchema
    {
        public static readonly PropertyDefinition StartDate = new PropertyDefinition("StartDate");
        public static readonly PropertyDefinition DueDate = new PropertyDefinition("DueDate");
        public static readonly PropertyDefinition Status = new PropertyDefinition("Status");
    }

    public static class FolderSchema
    {
        public static readonly PropertyDefinition DisplayName = new PropertyDefinition("DisplayName");
        public static readonly PropertyDefinition FolderClass = new PropertyDefinition("FolderClass");
    }

    public abstract class PagedView
    {
        protected PagedView(int pageSize, int offset) { PageSize = pageSize; Offset = offset; }
        public int PageSize { get; set; }
        public int Offset { get; set; }
        public PropertySet PropertySet { get; set; }
    }

    public class ItemView : PagedView
    {
        public ItemView(int pageSize) : base(pageSize, 0) { }
        public ItemView(int pageSize, int offset) : base(pageSize, offset) { }
    }

    public class FolderView : PagedView
    {
        public FolderView(int pageSize) : base(pageSize, 0) { }
        public FolderView(int pageSize, int offset) : base(pageSize, offset) { }
        public FolderTraversal Traversal { get; set; }
    }

    public class CalendarView
    {
        public CalendarView(DateTime startDate, DateTime endDate) { StartDate = startDate; EndDate = endDate; }
        public CalendarView(DateTime startDate, DateTime endDate, int maxItemsReturned) : this(startDate, endDate) { MaxItemsReturned = maxItemsReturned; }
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
        public int? MaxItemsReturned { get; set; }
        public PropertySet PropertySet { get; set; }
    }

    public class FindItemsResults<TItem> : IEnumerable<TItem> where TItem : Item
    {
        internal FindItemsResults(List<TItem> items, int totalCount, bool moreAvailable) { Items = new System.Collections.ObjectModel.Collection<TItem>(items); TotalCount = totalCount; MoreAvailable = moreAvailable; }
        public System.Collections.ObjectModel.Collection<TItem> Items { get; }
        public int TotalCount { get; }
        public bool MoreAvailable { get; }
        public IEnumerator<TItem> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class FindFoldersResults : IEnumerable<Folder>
    {
        internal FindFoldersResults(List<Folder> folders, int totalCount, bool moreAvailable) { Folders = new System.Collections.ObjectModel.Collection<Folder>(folders); TotalCount = totalCount; MoreAvailable = moreAvailable; }
        public System.Collections.ObjectModel.Collection<Folder> Folders { get; }
        public int TotalCount { get; }
        public bool MoreAvailable { get; }
        public IEnumerator<Folder> GetEnumerator() => Folders.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class SearchFilter
    {
        internal abstract bool Matches(object owner);

        public abstract class RelationalFilter : SearchFilter
        {
            protected RelationalFilter(PropertyDefinitionBase propertyDefinition, object value) { PropertyDefinition = propertyDefinition; Value = value; }
            public PropertyDefinitionBase PropertyDefinition { get; }
            public object Value { get; }
            protected abstract bool Test(int comparison);
            internal override bool Matches(object owner)
            {
                var actual = PropertyDefinition.ValueOf(owner);
                if (actual == null || Value == null) return actual == null && Value == null ? Test(0) : this is IsNotEqualTo;
                if (actual is DateTime a && Value is DateTime v) return Test(a.ToUniversalTime().CompareTo(v.ToUniversalTime()));
                return actual is IComparable c ? Test(c.CompareTo(Convert.ChangeType(Value, actual.GetType()))) : Test(Equals(actual, Value) ? 0 : 1);
            }
        }

        public sealed class IsEqualTo : RelationalFilter { public IsEqualTo(PropertyDefinitionBase p, object value) : base(p, value) { } protected override bool Test(int c) => c == 0; }
        public sealed class IsNotEqualTo : RelationalFilter { public IsNotEqualTo(PropertyDefinitionBase p, object value) : base(p, value) { } protected override bool Test(int c) => c != 0; }
        public sealed class IsGreaterThan : RelationalFilter { public IsGreaterThan(PropertyDefinitionBase p, object value) : base(p, value) { } protected override bool Test(int c) => c > 0; }
        public sealed class IsGreaterThanOrEqualTo : RelationalFilter { public IsGreaterThanOrEqualTo(PropertyDefinitionBase p, object value) : base(p, value) { } protected override bool Test(int c) => c >= 0; }
        public sealed class IsLessThan : RelationalFilter { public IsLessThan(PropertyDefinitionBase p, object value) : base(p, value) { } protected override bool Test(int c) => c < 0; }
        public sealed class IsLessThanOrEqualTo : RelationalFilter { public IsLessThanOrEqualTo(PropertyDefinitionBase p, object value) : base(p, value) { } protected override bool Test(int c) => c <= 0; }

        public sealed class SearchFilterCollection : SearchFilter, IEnumerable<SearchFilter>
        {
            private readonly List<SearchFilter> filters = new List<SearchFilter>();
            public SearchFilterCollection() : this(LogicalOperator.And) { }
            public SearchFilterCollection(LogicalOperator logicalOperator, params SearchFilter[] searchFilters) { LogicalOperator = logicalOperator; filters.AddRange(searchFilters); }
            public SearchFilterCollection(LogicalOperator logicalOperator, IEnumerable<SearchFilter> searchFilters) : this(logicalOperator, searchFilters.ToArray()) { }
            public LogicalOperator LogicalOperator { get; set; }
            public int Count => filters.Count;
            public void Add(SearchFilter searchFilter) => filters.Add(searchFilter);
            internal override bool Matches(object owner) => LogicalOperator == LogicalOperator.And ? filters.All(f => f.Matches(owner)) : filters.Any(f => f.Matches(owner));
            public IEnumerator<SearchFilter> GetEnumerator() => filters.GetEnumerator();
            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }
    }
}
