/*
 * Dependent contacts in the same two shapes as the alternate contact models. One is an id-only
 * reference listed by ContactModel; the other is a full record with name, contact details, address
 * and timestamps.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    public class DependentContactsIdOnlyModel
    {
        public int Id { get; set; }

        public Guid ExternalIdentifier { get; set; }
    }

    public class DependentModel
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
        /// Always false and has no setter, so input cannot change it.
        /// </summary>
        public bool IsMain => false;

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
