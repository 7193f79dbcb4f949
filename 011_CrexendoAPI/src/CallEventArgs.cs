using System;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    /// <summary>
    /// Built from one relay call message; the same instance goes to every handler, so one that sets
    /// Handled makes the client send a receipt.
    /// </summary>
    public class CallEventArgs : EventArgs
    {
        /// <summary>
        /// The name or number of the remote party.
        /// </summary>
        public string RemoteDisplay { get; private set; }

        /// <summary>
        /// The phone number of the remote party.
        /// </summary>
        public string RemoteExt { get; private set; }

        /// <summary>
        /// The extension number on the Crexendo service which this square is associated with.
        /// </summary>
        public string LocalExt { get; private set; }

        /// <summary>
        /// The date and time the call was made/received.
        /// </summary>
        public DateTime CallDate { get; private set; }

        /// <summary>
        /// Determines if this event was handled.
        /// </summary>
        public bool Handled { get; set; }

        /// <summary>
        /// The Crexendo Call ID
        /// </summary>
        public string CrexendoCallID { get; private set; }

        /// <summary>
        /// The Crexendo server's current date.
        /// </summary>
        public DateTime CurrentServerDate { get; private set; }

        /// <summary>
        /// utcDate and serverUTCDate are milliseconds since the Unix epoch in UTC, and jobj is the
        /// nested message object.
        /// </summary>
        public CallEventArgs(JToken jobj, long utcDate, long serverUTCDate)
        {
            // Convert.ToString is used so a missing key gives an empty string instead of throwing.
            this.RemoteDisplay = Convert.ToString(jobj["rd"]);
            this.RemoteExt = Convert.ToString(jobj["rn"]);
            this.LocalExt = Convert.ToString(jobj["loc"]);

            DateTime dt = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            // One millisecond is 10000 ticks, so 1500000000000 ms becomes 2017-07-14 02:40:00 UTC
            // before the local time conversion.
            dt = dt.AddTicks(utcDate * 10000);
            // This is stored as local time, so handlers comparing it with UTC values must convert
            // it back first.
            this.CallDate = dt.ToLocalTime();

            this.CrexendoCallID = Convert.ToString(jobj["call_id"]);

            dt = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            dt = dt.AddTicks(serverUTCDate * 10000);
            this.CurrentServerDate = dt.ToLocalTime();

            // Handlers must set this to true to acknowledge the event; a receipt is sent only when
            // it is true.
            this.Handled = false;
        }
    }
}
