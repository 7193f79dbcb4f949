// Stand-in for the queues of WindowsAzure.ServiceBus (Microsoft.ServiceBus.Messaging): a queue is
// a folder, <temp>/servicebus/<namespace>/<queue>/, that every sender and receiver on this machine
// shares, so messages outlive the processes. A message is one XML file (label, id, delivery count,
// body as DataContract XML). Receiving locks a message by moving it into locked/; Complete deletes
// it, Abandon (or a lock older than a minute) puts it back, DeadLetter moves it to deadletter/.
using System;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Xml;
using System.Xml.Linq;

namespace Microsoft.ServiceBus.Messaging
{
    public class MessagingFactory
    {
        private readonly string folder;

        private MessagingFactory(string folder)
        {
            this.folder = folder;
        }

        public static MessagingFactory Create(Uri address, TokenProvider tokenProvider)
        {
            if (string.IsNullOrEmpty(tokenProvider.GetWebToken(address.ToString(), TimeSpan.FromMinutes(1))))
                throw new UnauthorizedAccessException("No token for " + address);
            return new MessagingFactory(Path.Combine(Path.GetTempPath(), "servicebus", Uri.EscapeDataString(address.Authority)));
        }

        public bool IsClosed { get; private set; }

        public void Close() { IsClosed = true; }

        public void Abort() { IsClosed = true; }

        public QueueClient CreateQueueClient(string path)
        {
            return new QueueClient(Path.Combine(folder, Uri.EscapeDataString(path))) { MessagingFactory = this };
        }
    }

    public class OnMessageOptions
    {
        public bool AutoComplete { get; set; } = true;
    }

    public class QueueClient
    {
        internal static readonly TimeSpan LockDuration = TimeSpan.FromMinutes(1);
        private readonly string folder;

        internal QueueClient(string folder)
        {
            this.folder = folder;
            Directory.CreateDirectory(Path.Combine(folder, "locked"));
            Directory.CreateDirectory(Path.Combine(folder, "deadletter"));
        }

        public MessagingFactory MessagingFactory { get; internal set; }

        public bool IsClosed { get; private set; }

        public void Close() { IsClosed = true; }

        public void Abort() { IsClosed = true; }

        public Task SendAsync(BrokeredMessage message)
        {
            var temporary = Path.Combine(folder, "sending-" + Guid.NewGuid().ToString("N"));
            message.Save(temporary);
            File.Move(temporary, Path.Combine(folder, DateTime.UtcNow.Ticks.ToString("D19") + "-" + message.MessageId + ".msg"));
            return Task.FromResult(0);
        }

        /// <summary>The oldest message, locked for this receiver; null when none comes within the wait.</summary>
        public BrokeredMessage Receive(TimeSpan serverWaitTime)
        {
            var until = DateTime.UtcNow + serverWaitTime;
            while (!IsClosed)
            {
                ReturnExpiredLocks();
                foreach (var file in Directory.GetFiles(folder, "*.msg").OrderBy(f => f, StringComparer.Ordinal))
                {
                    var locked = Path.Combine(folder, "locked", Path.GetFileName(file));
                    try { File.Move(file, locked); }
                    catch (IOException) { continue; }
                    File.SetLastWriteTimeUtc(locked, DateTime.UtcNow);
                    var message = BrokeredMessage.Load(locked, folder);
                    message.DeliveryCount++;
                    message.Save(locked);
                    return message;
                }
                if (DateTime.UtcNow >= until) break;
                Thread.Sleep(100);
            }
            return null;
        }

        /// <summary>Hands each message to the callback on a background thread until the client closes.</summary>
        public void OnMessage(Action<BrokeredMessage> callback, OnMessageOptions options)
        {
            new Thread(() =>
            {
                while (!IsClosed)
                {
                    var message = Receive(TimeSpan.FromSeconds(1));
                    if (message == null) continue;
                    try
                    {
                        callback(message);
                        if (options.AutoComplete) message.Complete();
                    }
                    catch (Exception)
                    {
                        message.Abandon();
                    }
                }
            }) { IsBackground = true, Name = "QueueClient.OnMessage" }.Start();
        }

        private void ReturnExpiredLocks()
        {
            foreach (var locked in Directory.GetFiles(Path.Combine(folder, "locked"), "*.msg"))
                if (File.GetLastWriteTimeUtc(locked) < DateTime.UtcNow - LockDuration)
                    try { File.Move(locked, Path.Combine(folder, Path.GetFileName(locked))); } catch (IOException) { }
        }
    }

    public class BrokeredMessage
    {
        private string bodyXml;
        private string lockedFile;
        private string queueFolder;

        public BrokeredMessage() { }

        public BrokeredMessage(object serializableObject)
        {
            if (serializableObject == null) return;
            var text = new StringBuilder();
            using (var writer = XmlWriter.Create(text))
                new DataContractSerializer(serializableObject.GetType()).WriteObject(writer, serializableObject);
            bodyXml = text.ToString();
        }

        public string MessageId { get; set; } = Guid.NewGuid().ToString("N");
        public string Label { get; set; }
        public int DeliveryCount { get; internal set; }
        public bool IsBodyConsumed { get; private set; }

        public T GetBody<T>()
        {
            if (IsBodyConsumed) throw new InvalidOperationException("The body of the message has been consumed.");
            IsBodyConsumed = true;
            if (bodyXml == null) return default(T);
            using (var reader = XmlReader.Create(new StringReader(bodyXml)))
                return (T)new DataContractSerializer(typeof(T)).ReadObject(reader);
        }

        public void Complete()
        {
            File.Delete(Locked());
        }

        public void Abandon()
        {
            File.Move(Locked(), Path.Combine(queueFolder, Path.GetFileName(lockedFile)));
        }

        public void DeadLetter(string deadLetterReason, string deadLetterErrorDescription)
        {
            var target = Path.Combine(queueFolder, "deadletter", Path.GetFileName(lockedFile));
            File.Move(Locked(), target);
            var xml = XElement.Load(target);
            xml.Add(new XElement("deadLetter", new XAttribute("reason", deadLetterReason ?? ""), deadLetterErrorDescription ?? ""));
            xml.Save(target);
        }

        private string Locked()
        {
            if (lockedFile == null || !File.Exists(lockedFile))
                throw new InvalidOperationException("The lock on the message is lost or the message was not received.");
            return lockedFile;
        }

        internal void Save(string file)
        {
            new XElement("message",
                new XAttribute("id", MessageId),
                Label == null ? null : new XAttribute("label", Label),
                new XAttribute("deliveryCount", DeliveryCount),
                new XElement("body", bodyXml)).Save(file);
        }

        internal static BrokeredMessage Load(string file, string queueFolder)
        {
            var xml = XElement.Load(file);
            var body = xml.Element("body");
            return new BrokeredMessage
            {
                MessageId = (string)xml.Attribute("id"),
                Label = (string)xml.Attribute("label"),
                DeliveryCount = (int)xml.Attribute("deliveryCount"),
                bodyXml = body.IsEmpty ? null : body.Value,
                lockedFile = file,
                queueFolder = queueFolder
            };
        }
    }
}
