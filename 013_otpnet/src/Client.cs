using System.Runtime.Serialization;

namespace otpnet
{
    /// <summary>
    /// A connected client as the server knows it; the ID is given by the server on connect.
    /// </summary>
    [DataContract]
    public class Client
    {
        /// <summary>
        /// Message types of notifications the desktop application posts.
        /// </summary>
        public enum Notifications
        {
            /// <summary>
            /// A Hashtable { Action = "RefreshEvent", TypeID = 3, EventID = schedule id }.
            /// </summary>
            ScheduleChanged = MessageType.Hashtable
        }

        [DataMember]
        public int ID { get; set; }

        [DataMember]
        public string Domain { get; set; }

        [DataMember]
        public string Application { get; set; }

        [DataMember]
        public int EmployeeID { get; set; }

        [DataMember]
        public string Region { get; set; }

        [DataMember]
        public string IPAddress { get; set; }

        public override string ToString()
        {
            return string.Format("{0} ({1}, employee {2}, {3})", ID, Application, EmployeeID, IPAddress);
        }
    }
}
