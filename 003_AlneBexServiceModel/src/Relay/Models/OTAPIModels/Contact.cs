/*
 * Contact data in two shapes. ContactModel carries identity, display and name fields, address, six
 * phone numbers, web and social links, and timestamps, and it refers to alternate contacts and
 * dependents only through id-only lists rather than nested full records. ContactImageModel carries
 * the same identity and timestamps with just the image bytes, so an image can be moved without the
 * rest of the record.
 */
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    public class ContactModel
    {
        public int Id { get; set; }

        public Guid ExternalIdentifier { get; set; }

        /// <summary>
        /// Raw image bytes, null by default; ContactImageModel holds the same kind of data on its
        /// own.
        /// </summary>
        public byte[] ContactImage { get; set; }

        public string FileAs { get; set; }

        public int? ContactTypeId { get; set; }

        public string EntityType { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string Title { get; set; }

        public string AccountNumber { get; set; }

        public AddressModel Address { get; set; }

        public string Email { get; set; }

        public PhoneNumberModel PrimaryNumber { get; set; }

        public PhoneNumberModel WorkNumber { get; set; }

        public PhoneNumberModel HomeNumber { get; set; }

        public PhoneNumberModel MobileNumber { get; set; }

        public PhoneNumberModel AlternateNumber { get; set; }

        public PhoneNumberModel InternationalNumber { get; set; }

        public string MainWebsite { get; set; }

        public string Twitter { get; set; }

        public string Facebook { get; set; }

        public string LinkedIn { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }

        /// <summary>
        /// Neither list is initialized here, so both stay null, not empty, until a caller or
        /// deserializer sets them.
        /// </summary>
        public List<AltContactsIdOnlyModel> AltContacts { get; set; }

        public List<DependentContactsIdOnlyModel> Dependents { get; set; }
    }

    public class ContactImageModel
    {
        public int Id { get; set; }

        public Guid ExternalIdentifier { get; set; }

        public byte[] ContactImage { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
