/*
 * Two shapes of an alternate contact. One is an id-only reference of int and Guid, which
 * ContactModel lists; the other is a full record with name, title, email, three phone numbers,
 * address and timestamps.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    public class AltContactsIdOnlyModel
    {
        public int Id { get; set; }

        public Guid ExternalIdentifier { get; set; }
    }

    public class AltContactModel
    {
        public int Id { get; set; }
    
        public Guid ExternalIdentifier { get; set; }

        public Guid ContactExtId { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string Title { get; set; }

        public string Email { get; set; }

        public PhoneNumberModel WorkNumber { get; set; }

        public PhoneNumberModel HomeNumber { get; set; }

        public PhoneNumberModel MobileNumber { get; set; }

        public AddressModel Address { get; set; }

        /// <summary>
        /// Expression-bodied and always false; with no setter, no incoming value can change it.
        /// </summary>
        public bool IsMain => false;

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
