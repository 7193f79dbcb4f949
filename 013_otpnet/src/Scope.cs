using System;
using System.Runtime.Serialization;

namespace otpnet
{
    /// <summary>
    /// Narrows who in a room receives a message: one client, one employee's clients, one
    /// application's clients, or any combination. An empty scope reaches everyone.
    /// </summary>
    [DataContract]
    public class Scope
    {
        [DataMember]
        public int? ClientID { get; set; }

        [DataMember]
        public int? EmployeeID { get; set; }

        [DataMember]
        public string Application { get; set; }

        public Scope To(int clientID)
        {
            ClientID = clientID;
            return this;
        }

        public Scope For(int employeeID)
        {
            EmployeeID = employeeID;
            return this;
        }

        public Scope Target(string application)
        {
            Application = application;
            return this;
        }

        public bool Includes(Client client)
        {
            return
                (ClientID == null || ClientID == client.ID) &&
                (EmployeeID == null || EmployeeID == client.EmployeeID) &&
                (Application == null || string.Equals(Application, client.Application, StringComparison.OrdinalIgnoreCase));
        }
    }
}
