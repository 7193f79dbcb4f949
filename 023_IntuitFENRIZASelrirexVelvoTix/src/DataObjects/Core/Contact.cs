/*
 * Holds one contact's address, phone and e-mail values as strings and tracks whether they changed
 * after loading. It also moves those values to and from ContactDto for the contact service.
 * MapFromDto fills the properties and only then turns on change tracking, so every later setter
 * call that changes a value sets IsDirty, while every change of any kind raises PropertyChanged.
 * GetContactDto converts the city, state, daytime-preference and foreign-address strings to
 * nullable numbers and booleans, and MapFromDto converts them back to strings. Save sends the DTO
 * to the service, adding when ContactID is 0 and updating otherwise, then takes the returned ID
 * and clears IsDirty. Copy transfers every value except ContactID from another IContact.
 */
using System.ComponentModel;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    /// <summary>
    /// Implementing INotifyPropertyChanged lets listeners see each changed value, including values
    /// applied while a DTO is being loaded, because the load goes through the same setters.
    /// </summary>
    internal class Contact : IContact, INotifyPropertyChanged
    {
        
        #region Public Properties

        /// <summary>
        /// Raised by OnPropertyChanged on every change; IsDirty is set only once initialized.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// This constructor leaves _contactService unset, so an instance built this way can hold,
        /// copy and convert values but has no service for Save to call.
        /// </summary>
        public Contact()
        {
        }

        public Contact(IDataLayer dataLayer)
        {
            // The service is fetched once here and kept for every later Save on this instance.
            _contactService = dataLayer.GetCoreServices().GetContactService();
        }

        #region Private Methods

        /// <summary>
        /// IsDirty is set only once MapFromDto has set _isInitialized, so values assigned to a
        /// fresh object or during the first load raise the event without counting as edits.
        /// </summary>
        private void OnPropertyChanged(string propertyName, object before, object after)
        {
            if (_isInitialized)
            {
                IsDirty = true;
            }
            // The event is raised whether or not tracking is on; the null-conditional call skips
            // it when nothing is subscribed.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion

        private IContactService _contactService;
        /// <summary>
        /// This flag stays false until MapFromDto finishes with a non-null DTO, and nothing in this
        /// class sets it back to false.
        /// </summary>
        private bool _isInitialized;
        private bool _isDirty;
        public bool IsDirty
        {
            get { return _isDirty; }
            // The internal setter lets other code in this assembly force or reset the flag; Save
            // clears the backing field directly instead.
            internal set { _isDirty = value; }
        }

        private long _contactID;

        public long ContactID
        {
            get { return _contactID; }
            set
            {
                // Equal values return early, so reassigning the same ID neither raises the event
                // nor marks the object dirty, which makes the ID assignment in Save a no-op on the
                // update path.
                if (_contactID == value)
                {
                    return;
                }

                var before = ContactID;
                _contactID = value;
                var after = ContactID;

                OnPropertyChanged("ContactID", before, after);
            }
        }
        
        private string _careOfAddressee;

        public string CareOfAddressee
        {
            get { return _careOfAddressee; }
            set
            {
                // string.Equals on two strings compares ordinally and case-sensitively and treats
                // two nulls as equal. So null to null is no change, but null to an empty string is
                // a change, and "Main St" to "main st" also marks dirty once tracking is on; every
                // string setter below uses the same test.
                if (string.Equals(_careOfAddressee,value))
                {
                    return;
                }

                var before = CareOfAddressee;
                _careOfAddressee = value;
                var after = CareOfAddressee;

                OnPropertyChanged("CareOfAddressee", before, after);
            }
        }
        
        private string _apartmentNumber;

        public string ApartmentNumber
        {
            get { return _apartmentNumber; }
            set
            {
                if (string.Equals(_apartmentNumber, value))
                {
                    return;
                }

                var before = ApartmentNumber;
                _apartmentNumber = value;
                var after = ApartmentNumber;

                OnPropertyChanged("ApartmentNumber", before, after);
            }
        }
        
        private string _streetLine1;

        public string StreetLine1
        {
            get { return _streetLine1; }
            set
            {
                if (string.Equals(_streetLine1, value))
                {
                    return;
                }

                var before = StreetLine1;
                _streetLine1 = value;
                var after = StreetLine1;

                OnPropertyChanged("StreetLine1", before, after);
            }
        }
        
        private string _streetLine2;

        public string StreetLine2
        {
            get { return _streetLine2; }
            set
            {
                if (string.Equals(_streetLine2, value))
                {
                    return;
                }

                var before = StreetLine2;
                _streetLine2 = value;
                var after = StreetLine2;

                OnPropertyChanged("StreetLine2", before, after);
            }
        }
        
        private string _city;

        public string City
        {
            get { return _city; }
            set
            {
                if (string.Equals(_city, value))
                {
                    return;
                }
                
                var before = City;
                _city = value;
                var after = City;

                OnPropertyChanged("City", before, after);
            }
        }
        
        private string _cityID;

        /// <summary>
        /// This value is held as text, but GetContactDto sends it through ToNullableInt64 and
        /// MapFromDto rebuilds it with ToStringOrEmpty, so the DTO side carries a number rather
        /// than this string.
        /// </summary>
        public string CityID
        {
            get { return _cityID; }
            set
            {
                if (string.Equals(_cityID, value))
                {
                    return;
                }

                var before = CityID;
                _cityID = value;
                var after = CityID;

                OnPropertyChanged("CityID", before, after);
            }
        }
        
        private string _state;

        public string State
        {
            get { return _state; }
            set
            {
                if (string.Equals(_state, value))
                {
                    return;
                }

                var before = State;
                _state = value;
                var after = State;

                OnPropertyChanged("State", before, after);
            }
        }
        
        private string _stateID;

        /// <summary>
        /// StateID takes the same string-to-nullable-long round trip as CityID when it passes
        /// through the DTO.
        /// </summary>
        public string StateID
        {
            get { return _stateID; }
            set
            {
                if (string.Equals(_stateID, value))
                {
                    return;
                }

                var before = StateID;
                _stateID = value;
                var after = StateID;

                OnPropertyChanged("StateID", before, after);
            }
        }
        
        private string _zipcode;

        public string Zipcode
        {
            get { return _zipcode; }
            set
            {
                if (string.Equals(_zipcode, value))
                {
                    return;
                }

                var before = Zipcode;
                _zipcode = value;
                var after = Zipcode;

                OnPropertyChanged("Zipcode", before, after);
            }
        }
        
        private string _daytimePreference;

        /// <summary>
        /// DaytimePreference is free text here but is converted like CityID, so the DTO carries it
        /// as a nullable number and not as the string stored in this object.
        /// </summary>
        public string DaytimePreference
        {
            get { return _daytimePreference; }
            set
            {
                if (string.Equals(_daytimePreference, value))
                {
                    return;
                }

                var before = DaytimePreference;
                _daytimePreference = value;
                var after = DaytimePreference;

                OnPropertyChanged("DaytimePreference", before, after);
            }
        }
        
        private string _homeTelephone;

        public string HomeTelephone
        {
            get { return _homeTelephone; }
            set
            {
                if (string.Equals(_homeTelephone, value))
                {
                    return;
                }

                var before = HomeTelephone;
                _homeTelephone = value;
                var after = HomeTelephone;

                OnPropertyChanged("HomeTelephone", before, after);
            }
        }
        
        private string _workTelephone;

        public string WorkTelephone
        {
            get { return _workTelephone; }
            set
            {
                if (string.Equals(_workTelephone, value))
                {
                    return;
                }

                var before = WorkTelephone;
                _workTelephone = value;
                var after = WorkTelephone;

                OnPropertyChanged("WorkTelephone", before, after);
            }
        }
        
        private string _workTelephoneExt;

        public string WorkTelephoneExt
        {
            get { return _workTelephoneExt; }
            set
            {
                if (string.Equals(_workTelephoneExt, value))
                {
                    return;
                }

                var before = WorkTelephoneExt;
                _workTelephoneExt = value;
                var after = WorkTelephoneExt;

                OnPropertyChanged("WorkTelephoneExt", before, after);
            }
        }
        
        private string _faxNumber;

        public string FaxNumber
        {
            get { return _faxNumber; }
            set
            {
                if (string.Equals(_faxNumber, value))
                {
                    return;
                }

                var before = FaxNumber;
                _faxNumber = value;
                var after = FaxNumber;

                OnPropertyChanged("FaxNumber", before, after);
            }
        }
        
        private string _mobile;

        public string Mobile
        {
            get { return _mobile; }
            set
            {
                if (string.Equals(_mobile, value))
                {
                    return;
                }

                var before = Mobile;
                _mobile = value;
                var after = Mobile;

                OnPropertyChanged("Mobile", before, after);
            }
        }
        
        private string _pager;

        public string Pager
        {
            get { return _pager; }
            set
            {
                if (string.Equals(_pager, value))
                {
                    return;
                }

                var before = Pager;
                _pager = value;
                var after = Pager;

                OnPropertyChanged("Pager", before, after);
            }
        }
        
        private string _emailAddress;

        public string EmailAddress
        {
            get { return _emailAddress; }
            set
            {
                if (string.Equals(_emailAddress, value))
                {
                    return;
                }

                var before = EmailAddress;
                _emailAddress = value;
                var after = EmailAddress;

                OnPropertyChanged("EmailAddress", before, after);
            }
        }
        
        private string _isForeignAddress;

        /// <summary>
        /// This flag is held as a string while the DTO carries a nullable boolean; GetContactDto
        /// converts it with ToNullableBoolean and MapFromDto rebuilds it with ToBooleanString.
        /// </summary>
        public string IsForeignAddress
        {
            get { return _isForeignAddress; }
            set
            {
                if (string.Equals(_isForeignAddress, value))
                {
                    return;
                }
                
                var before = IsForeignAddress;
                _isForeignAddress = value;
                var after = IsForeignAddress;

                OnPropertyChanged("IsForeignAddress", before, after);
            }
        }
        
        private string _foreignRegion;

        /// <summary>
        /// ForeignRegion, ForeignPostalcode and ForeignCountry pass to and from the DTO unchanged,
        /// and nothing in this class ties them to IsForeignAddress.
        /// </summary>
        public string ForeignRegion
        {
            get { return _foreignRegion; }
            set
            {
                if (string.Equals(_foreignRegion, value))
                {
                    return;
                }

                var before = ForeignRegion;
                _foreignRegion = value;
                var after = ForeignRegion;

                OnPropertyChanged("ForeignRegion", before, after);
            }
        }
        
        private string _foreignPostalcode;

        public string ForeignPostalcode
        {
            get { return _foreignPostalcode; }
            set
            {
                if (string.Equals(_foreignPostalcode, value))
                {
                    return;
                }

                var before = ForeignPostalcode;
                _foreignPostalcode = value;
                var after = ForeignPostalcode;

                OnPropertyChanged("ForeignPostalcode", before, after);
            }
        }
        
        private string _foreignCountry;

        public string ForeignCountry
        {
            get { return _foreignCountry; }
            set
            {
                if (string.Equals(_foreignCountry, value))
                {
                    return;
                }

                var before = ForeignCountry;
                _foreignCountry = value;
                var after = ForeignCountry;

                OnPropertyChanged("ForeignCountry", before, after);
            }
        }
        #endregion

        #region Internal Methods

        /// <summary>
        /// Each call builds a new DTO from the current values without changing this object.
        /// Seventeen text values pass through as they are, ContactID is copied directly, and the
        /// four ID, preference and flag strings are converted.
        /// </summary>
        internal ContactDto GetContactDto()
        {
            var contactDto = new ContactDto
            {
                ApartmentNumber = ApartmentNumber,
                CareOfAddressee = CareOfAddressee,
                City = City,
                CityID = CityID.ToNullableInt64(),
                ContactID = ContactID,
                DaytimePreference = DaytimePreference.ToNullableInt64(),
                EmailAddress = EmailAddress,
                FaxNumber = FaxNumber,
                ForeignCountry = ForeignCountry,
                ForeignPostalcode = ForeignPostalcode,
                ForeignRegion = ForeignRegion,
                HomeTelephone = HomeTelephone,
                IsForeignAddress = IsForeignAddress.ToNullableBoolean(),
                Mobile = Mobile,
                Pager = Pager,
                State = State,
                StateID = StateID.ToNullableInt64(),
                StreetLine1 = StreetLine1,
                StreetLine2 = StreetLine2,
                WorkTelephone = WorkTelephone,
                WorkTelephoneExt = WorkTelephoneExt,
                Zipcode = Zipcode,
            };
            return contactDto;
        }

        internal void MapFromDto(ContactDto contactDto)
        {
            // A null DTO returns before _isInitialized is set, so the object keeps its current
            // values and stays untracked.
            if (contactDto == null)
            {
                return;
            }
            
            // Values are assigned through the setters, so each differing one raises
            // PropertyChanged. On a first load these changes do not mark the object dirty, but on
            // a repeat call _isInitialized is already true and every differing value sets IsDirty.
            ApartmentNumber = contactDto.ApartmentNumber;
            CareOfAddressee = contactDto.CareOfAddressee;
            City = contactDto.City;
            CityID = contactDto.CityID.ToStringOrEmpty();
            ContactID = contactDto.ContactID;
            DaytimePreference = contactDto.DaytimePreference.ToStringOrEmpty();
            EmailAddress = contactDto.EmailAddress;
            FaxNumber = contactDto.FaxNumber;
            ForeignCountry = contactDto.ForeignCountry;
            ForeignPostalcode = contactDto.ForeignPostalcode;
            ForeignRegion = contactDto.ForeignRegion;
            HomeTelephone = contactDto.HomeTelephone;
            IsForeignAddress = contactDto.IsForeignAddress.ToBooleanString();
            Mobile = contactDto.Mobile;
            Pager = contactDto.Pager;
            State = contactDto.State;
            StateID = contactDto.StateID.ToStringOrEmpty();
            StreetLine1 = contactDto.StreetLine1;
            StreetLine2 = contactDto.StreetLine2;
            WorkTelephone = contactDto.WorkTelephone;
            WorkTelephoneExt = contactDto.WorkTelephoneExt;
            Zipcode = contactDto.Zipcode;

            // This flag is set last so the load above is not counted as an edit; from here on any
            // setter that changes a value marks the object dirty.
            _isInitialized = true;
        }

        /// <summary>
        /// Save needs an instance built with an IDataLayer. It does not check IsDirty, so an
        /// unchanged object is still written to the service.
        /// </summary>
        internal ContactDto Save()
        {
            var contactDto = GetContactDto();

            // A ContactID of 0 marks a contact with no stored record yet. For example, a contact
            // loaded with ID 0 is added, and if the service returns a DTO with ID 42, that 42
            // becomes ContactID below.
            if (ContactID == 0)
            {
                contactDto = _contactService.AddContact(contactDto);
            }
            else
            {
                // The update path keeps the locally built DTO, so the ID assigned below is the
                // same one and its setter returns early.
                _contactService.UpdateContact(contactDto);
            }
            // On the add path this assignment raises PropertyChanged for ContactID and, once
            // tracking is on, sets IsDirty to true, which the next step undoes.
            ContactID = contactDto.ContactID;
            
            // The flag is cleared after the ID assignment so that change does not leave the object
            // dirty. Writing the field directly raises no event, and if AddContact or
            // UpdateContact throws, this line is not reached and IsDirty keeps its value.
            _isDirty = false;
            return contactDto;
        }

        #endregion
        /// <summary>
        /// Every value except ContactID is copied, so this object keeps its own identity, and Save
        /// either writes the copied data under that ID or adds it as a new record when the ID is 0.
        /// sourceContact must not be null. Values move as strings with no conversion, and each
        /// differing one raises PropertyChanged but marks the object dirty only if it was already
        /// loaded through MapFromDto.
        /// </summary>
        internal void Copy(IContact sourceContact)
        {
            ApartmentNumber = sourceContact.ApartmentNumber;
            CareOfAddressee = sourceContact.CareOfAddressee;
            City = sourceContact.City;
            CityID = sourceContact.CityID;
            DaytimePreference = sourceContact.DaytimePreference;
            EmailAddress = sourceContact.EmailAddress;
            FaxNumber = sourceContact.FaxNumber;
            ForeignCountry = sourceContact.ForeignCountry;
            ForeignPostalcode = sourceContact.ForeignPostalcode;
            ForeignRegion = sourceContact.ForeignRegion;
            HomeTelephone = sourceContact.HomeTelephone;
            IsForeignAddress = sourceContact.IsForeignAddress;
            Mobile = sourceContact.Mobile;
            Pager = sourceContact.Pager;
            State = sourceContact.State;
            StateID = sourceContact.StateID;
            StreetLine1 = sourceContact.StreetLine1;
            StreetLine2 = sourceContact.StreetLine2;
            WorkTelephone = sourceContact.WorkTelephone;
            WorkTelephoneExt = sourceContact.WorkTelephoneExt;
            Zipcode = sourceContact.Zipcode;
        }
    }
}
