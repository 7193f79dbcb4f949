/*
 * Defines the data-source settings record that RegistryHelper reads and writes, along with a set
 * of bit flags for its lifecycle states. The class is marked as a data contract with every
 * property a member. Only Display and Status raise PropertyChanged; the other properties change
 * without notice to listeners.
 */
using System;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace ServiceRegistryHelper
{
    /// <summary>
    /// Each state occupies its own bit, so states can be combined with | and tested with HasFlag.
    /// </summary>
    [Flags]
    public enum ConfigStatus
    {
        NoStatus = 0x0001,
        ProcessStarting = 0x0002,
        ProcessStarted = 0x0004,
        ServiceStarting = 0x0008,
        ServiceRunning = 0x0010,
        ServiceStopping = 0x0020,
        ProcessStopping = 0x0040,
        ProcessStopped = 0x0080,
        Faulted = 0x0100,
        Unknown = 0x0200,
        Starting = 0x0400,
        StartingChildProcess = 0x0800,
        Starting_ChannelConnected = 0x1000,
        Started = 0x2000,
        Stopped = 0x4000,
        Error_Stopping = 0x8000,
        WaitingForConnections = 0x10000,
        ConnectionsEstablished = 0x20000,
        Closing = 0x40000
    }

    [DataContract]
    public class SQLConfig : INotifyPropertyChanged
    {
        /// <summary>
        /// Starts at 0, which matches no named state because NoStatus is 0x0001 rather than zero.
        /// </summary>
        private ConfigStatus _status;
        private string _display;
        [DataMember]
        public string Display
        {
            get { return _display; }
            set
            {
                // Raising the event only on a real change means assigning the same value again
                // sends no notification.
                if (_display != value)
                {
                    _display = value;
                    if (PropertyChanged != null)
                    {
                        PropertyChanged(this, new PropertyChangedEventArgs("Display"));
                    }
                }
            }
        }
        /// <summary>
        /// Plain auto-properties like this one raise no PropertyChanged event.
        /// </summary>
        [DataMember]
        public string Server { get; set; }
        [DataMember]
        public string Instance { get; set; }
        [DataMember]
        public string Database { get; set; }
        [DataMember]
        public string User { get; set; }
        [DataMember]
        public string Password { get; set; }
        [DataMember]
        public string Endpoint { get; set; }

        [DataMember]
        public ConfigStatus Status
        {
            get { return _status; }
            set
            {
                if (_status != value)
                {
                    _status = value;
                    if (PropertyChanged != null)
                    {
                        PropertyChanged(this, new PropertyChangedEventArgs("Status"));
                    }
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Password, Endpoint and Status are left out of this text.
        /// </summary>
        public override string ToString()
        {
            return "Display: " + Display +
                " Server: " + Server +
                " Instance: " + Instance +
                " Database: " + Database +
                " User: " + User;
        }
    }
}
