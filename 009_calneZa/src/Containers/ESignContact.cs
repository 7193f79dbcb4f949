/*
 * Serializable record of one signer: names, email, signing order, two contact IDs and three
 * counters. The parameterless constructor leaves every field at its default. The other constructor
 * sets everything except the counters, which stay 0. When altContactID is omitted it defaults to
 * -1.
 */
using System;

namespace calneZa.Containers
{
    [Serializable]
    public class ESignContact
    {
        public string fullName { get; set; }
        public string firstName { get; set; }
        public string lastName { get; set; }
        public string email { get; set; }
        public int order { get; set; }
        public int countSign { get; set; }
        public int countDate { get; set; }
        public int countInit { get; set; }
        public int contactID { get; set; }
        public int altContactID { get; set; }

        public ESignContact()
        {
        }

        public ESignContact(string fullName, string firstName, string lastName, string email, int order, int contactID, int altContactID = -1)
        {
            this.fullName = fullName;
            this. firstName = firstName;
            this.lastName = lastName;
            this.email = email;
            this.order = order;
            this.contactID = contactID;
            this.altContactID = altContactID;
        }
    }
}
