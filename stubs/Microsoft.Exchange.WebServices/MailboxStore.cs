// Stand-in for the Exchange server behind EWS: each mailbox is a folder of the store holding its folders, items and
// change log in one file (mailbox.bin), read and written under an exclusive lock, so that the module and any other
// EWS client (a test, a user's "Outlook") work on the same mailbox.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;

namespace Microsoft.Exchange.WebServices.Data
{
    [Serializable]
    internal class StoredEvent
    {
        public long Number;
        public EventType Type;
        public string ItemId, FolderId, OldItemId, OldFolderId;
        public DateTime TimeStamp;
    }

    [Serializable]
    internal class Mailbox
    {
        public string Owner;
        public List<Folder> Folders = new List<Folder>();
        public List<Item> Items = new List<Item>();
        public List<StoredEvent> Events = new List<StoredEvent>();
        public long LastEvent;

        public Mailbox(string owner)
        {
            Owner = owner;
            var root = AddFolder(WellKnownFolderName.MsgFolderRoot, "Top of Information Store", null, null);
            AddFolder(WellKnownFolderName.Inbox, "Inbox", root, "IPF.Note");
            AddFolder(WellKnownFolderName.SentItems, "Sent Items", root, "IPF.Note");
            AddFolder(WellKnownFolderName.DeletedItems, "Deleted Items", root, "IPF.Note");
            AddFolder(WellKnownFolderName.Drafts, "Drafts", root, "IPF.Note");
            AddFolder(WellKnownFolderName.Contacts, "Contacts", root, "IPF.Contact");
            AddFolder(WellKnownFolderName.Calendar, "Calendar", root, "IPF.Appointment");
            AddFolder(WellKnownFolderName.Tasks, "Tasks", root, "IPF.Task");
        }

        private Folder AddFolder(WellKnownFolderName name, string displayName, Folder parent, string folderClass)
        {
            var folder = new Folder(null) { DisplayName = displayName, FolderClass = folderClass };
            folder.Id = new FolderId(name.ToString().ToLowerInvariant());
            folder.ParentFolderId = parent?.Id;
            Folders.Add(folder);
            return folder;
        }

        public Folder Folder(FolderId id)
        {
            var key = id.FolderName.HasValue ? id.FolderName.Value.ToString().ToLowerInvariant() : id.UniqueId;
            var folder = Folders.FirstOrDefault(f => f.Id.UniqueId == key);
            if (folder == null)
                throw new ServiceResponseException(ServiceError.ErrorFolderNotFound, "The specified folder could not be found in the store.");
            return folder;
        }

        /// <summary>A stored item, or the occurrence of a series that the id names.</summary>
        public Item Item(string uniqueId)
        {
            var item = Items.FirstOrDefault(i => i.Id.UniqueId == uniqueId);
            if (item == null && uniqueId != null && uniqueId.Contains("#"))
            {
                var master = Items.OfType<Appointment>().FirstOrDefault(a => a.Id.UniqueId == uniqueId.Substring(0, uniqueId.IndexOf('#')));
                if (master != null) item = Occurrences(master).FirstOrDefault(o => o.Id.UniqueId == uniqueId);
            }
            if (item == null)
                throw new ServiceResponseException(ServiceError.ErrorItemNotFound, "The specified object was not found in the store.");
            return item;
        }

        /// <summary>The occurrences of a series as they stand: deleted ones left out, modified ones as their exception items.</summary>
        public List<Appointment> Occurrences(Appointment master)
        {
            var list = new List<Appointment>();
            int index = 0;
            foreach (var start in master.Recurrence.Starts(master.Start))
            {
                index++;
                if (master.DeletedOccurrences != null && master.DeletedOccurrences.Any(d => d.OriginalStart == start))
                    continue;
                var modified = master.ModifiedOccurrences?.FirstOrDefault(o => o.OriginalStart == start);
                if (modified != null)
                {
                    list.Add((Appointment)Items.First(i => i.Id.UniqueId == modified.ItemId.UniqueId));
                    continue;
                }
                list.Add(master.MakeOccurrence(index, start));
            }
            return list;
        }

        public void Log(EventType type, Item item, FolderId oldFolder = null, ItemId oldItem = null)
        {
            Events.Add(new StoredEvent
            {
                Number = ++LastEvent, Type = type, ItemId = item.Id.UniqueId, FolderId = item.ParentFolderId.UniqueId,
                OldItemId = oldItem?.UniqueId, OldFolderId = oldFolder?.UniqueId, TimeStamp = DateTime.UtcNow
            });
        }
    }

    internal static class MailboxStore
    {
        private static readonly BinaryFormatter Formatter = new BinaryFormatter();

        public static T Use<T>(ExchangeService service, Func<Mailbox, T> work)
        {
            string folder = Authenticate(service);
            string file = Path.Combine(folder, "mailbox.bin");
            using (Lock(Path.Combine(folder, "mailbox.lock")))
            {
                var mailbox = File.Exists(file) ? (Mailbox)Formatter.Deserialize(new MemoryStream(File.ReadAllBytes(file))) : new Mailbox(Path.GetFileName(folder));
                var result = work(mailbox);
                var buffer = new MemoryStream();
                Formatter.Serialize(buffer, mailbox);
                File.WriteAllBytes(file, buffer.ToArray());
                return result;
            }
        }

        /// <summary>The mailbox folder of the service's user, once its credentials are those the mailbox accepts.</summary>
        private static string Authenticate(ExchangeService service)
        {
            if (service.Url == null || !service.Url.IsFile || !Directory.Exists(service.Url.LocalPath))
                throw new ServiceRequestException($"The request failed. Unable to connect to the remote server {service.Url}.");

            string user, secretFile, secret;
            switch (service.Credentials)
            {
                case WebCredentials web:
                    user = web.UserName; secretFile = "password"; secret = web.Password;
                    break;
                case OAuthCredentials oauth:
                    user = service.ImpersonatedUserId?.Id; secretFile = "token"; secret = oauth.Token;
                    break;
                default:
                    throw new ServiceRequestException("The request failed. The remote server returned an error: (401) Unauthorized.");
            }
            string folder = string.IsNullOrEmpty(user) || user.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 ? null : Path.Combine(service.Url.LocalPath, user);
            string expected = folder != null && File.Exists(Path.Combine(folder, secretFile)) ? File.ReadAllText(Path.Combine(folder, secretFile)).Trim() : null;
            if (expected == null || expected != secret)
                throw new ServiceRequestException("The request failed. The remote server returned an error: (401) Unauthorized.");
            return folder;
        }

        /// <summary>A lock file that only one user at a time may create (the mailbox may be used from several processes).</summary>
        private static IDisposable Lock(string lockFile)
        {
            for (int attempt = 0; ; attempt++)
            {
                try { return new FileStream(lockFile, FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose); }
                catch (IOException) when (attempt < 600)
                {
                    // A lock left behind by a process that died is given up after a minute.
                    try { if (File.GetLastWriteTimeUtc(lockFile) < DateTime.UtcNow.AddMinutes(-1)) File.Delete(lockFile); } catch (IOException) { }
                    Thread.Sleep(50);
                }
            }
        }
    }
}
