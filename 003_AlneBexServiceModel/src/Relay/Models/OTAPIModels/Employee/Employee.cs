/*
 * Employee record with name parts, an email address, two status flags, three phone numbers and
 * timestamps. It also nests a credentials object holding a login, company id, salt, encrypted
 * password and Guid token key.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee
{
    public class AuthCredentialsModel
    {        
        /// <summary>
        /// Held as a plain string; this model does no hashing or encryption of its own.
        /// </summary>
        public string EncryptedPassword { get; set; }

        public int Id { get; set; }

        public int CompanyId { get; set; }

        public string Salt { get; set; }

        public string Login { get; set; }

        public Guid TokenKey { get; set; }
    }

    public class EmployeeModel
    {        
        public int Id { get; set; }

        public string FullName { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string MiddleInitial { get; set; }

        public string Email { get; set; }

        public bool Current { get; set; }

        public bool MobileEnabled { get; set; }

        public PhoneNumberModel HomeNumber { get; set; }

        public PhoneNumberModel MobileNumber { get; set; }

        public PhoneNumberModel OtherNumber { get; set; }

        /// <summary>
        /// Null unless set; when set, the credentials travel inside the employee record.
        /// </summary>
        public AuthCredentialsModel Credentials { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}
