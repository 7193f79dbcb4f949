using System;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    /// <summary>
    /// Carries the voicemail details; a receipt is sent only if a handler sets Handled.
    /// </summary>
    public class VoicemailEventArgs : EventArgs
    {
        /// <summary>
        /// The ID of the voicemail.
        /// </summary>
        public string ID { get; private set; }
        /// <summary>
        /// The date and time the voicemail was received.
        /// </summary>
        public DateTime Date { get; private set; }
        /// <summary>
        /// The subject of the voicemail.
        /// </summary>
        public string Subject { get; private set; }
        /// <summary>
        /// The number (or digits) of the caller.
        /// </summary>
        public string From { get; private set; }
        /// <summary>
        /// The extension # that recorded the voicemail.
        /// </summary>
        public string To { get; private set; }
        /// <summary>
        /// The transcribed voicemail contents.
        /// </summary>
        public string Transcription { get; private set; }
        /// <summary>
        /// The name of the voicemail audio file.
        /// </summary>
        public string FileName { get; private set; }
        /// <summary>
        /// Determines if this event was handled.
        /// </summary>
        public bool Handled { get; set; }

        /// <summary>
        /// utcDate is milliseconds since the Unix epoch; each key read below must be present.
        /// </summary>
        public VoicemailEventArgs(JToken obj, long utcDate)
        {
            this.ID = obj["id"].ToString();

            DateTime dt = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            // One millisecond is 10000 ticks, so 86400000 ms becomes one day after the epoch.
            dt = dt.AddTicks(utcDate * 10000);
            this.Date = dt.ToLocalTime();

            // A missing key throws, and a JSON null becomes an empty string.
            this.Subject = obj["subject"].ToString();
            this.From = obj["from"].ToString();
            this.To = obj["to"].ToString();
            this.Transcription = obj["transcription"].ToString();
            this.FileName = obj["fileName"].ToString();
        }
    }
}
