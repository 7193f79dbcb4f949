/*
 * Holds one person's details as change-notifying, mostly string-typed properties, converts them to
 * and from a PersonDto, and saves them through the person service taken from the data layer. Each
 * setter raises PropertyChanged only when the value really changes. A setter marks the object
 * dirty only once MapFromDto has run, so loading does not count as an edit. Setting DateOfBirth
 * also recomputes the birth day, month, year and Age, and Age depends on the static TaxYear shared
 * by every instance. Save chooses add or update by whether PersonID is zero, then clears the dirty
 * flag.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System;
    using System.ComponentModel;

    using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
    using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

    internal class Person : IPerson, INotifyPropertyChanged
    {
        /// <summary>
        /// Starts as an empty string rather than null, unlike the other string fields, so
        /// DateOfBirth reads as empty before any date is set.
        /// </summary>
        private string _dateOfBirth = string.Empty;
        /// <summary>
        /// Format strings that UpdateDOBRelatedFields passes to ToDateString to split a birth date
        /// into its day, month and four-digit year parts.
        /// </summary>
        private const string DAY_FORMAT = "dd";
        private const string MONTH_FORMAT = "MM";
        private const string YEAR_FORMAT = "yyyy";

        /// <summary>
        /// Kept so that Contact can build its lazily created Contact with the same data layer; it
        /// stays null when the parameterless constructor is used.
        /// </summary>
        private IDataLayer _dataLayer;

        private IContact _contact;

        /// <summary>
        /// Service that Save calls to add or update the person; it is resolved from the data
        /// layer's core services in the second constructor.
        /// </summary>
        private IPersonService  _personService;

        /// <summary>
        /// Set only at the end of MapFromDto and never cleared; until then property changes notify
        /// listeners but do not set IsDirty.
        /// </summary>
        private bool _isInitialized;
        private bool _isDirty;

        #region IPerson
        public Person()
        {
        }

        /// <summary>
        /// The dataLayer argument is dereferenced at once, so passing null throws a
        /// NullReferenceException here.
        /// </summary>
        public Person(IDataLayer dataLayer)
        {
            this._dataLayer = dataLayer;
            this._personService = dataLayer.GetCoreServices().GetPersonService();
        }

        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Every setter calls this. It marks the object dirty only after initialization, then
        /// raises PropertyChanged with just the property name; the before and after values do not
        /// reach listeners.
        /// </summary>
        private void OnPropertyChanged(string propertyName, object before, object after)
        {
            if (this._isInitialized == true)
            {
                this.IsDirty = true;
            }
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        public bool IsDirty
        {
            get { return _isDirty; }
            // The internal setter lets other classes in the assembly set or reset the flag, while
            // Save clears the backing field directly.
            internal set { _isDirty = value; }
        }
        /// <summary>
        /// Static, so one tax year is shared by all Person instances and feeds every Age
        /// calculation.
        /// </summary>
        private static string _taxYear = string.Empty;

        internal static string TaxYear
        {
            get
            {
                return _taxYear;
            }
            set
            {
                // Write-once: a value is accepted only while the stored year is null or empty, so
                // after "N" is stored later assignments are ignored; assigning null or empty
                // leaves it open for the next set.
                if(string.IsNullOrEmpty(_taxYear))
                    _taxYear = value;
            }
        }

        public string DateOfBirth
        {
            get
            {
                return this._dateOfBirth;
            }
            set
            {
                // Ordinal comparison means only an exact text change counts; reassigning the same
                // string raises no event and leaves IsDirty alone.
                if (string.Equals(this._dateOfBirth, value, StringComparison.Ordinal) == false)
                {
                    object before = this.DateOfBirth;
                    this._dateOfBirth = value;
                    object after = this.DateOfBirth;
                    OnPropertyChanged("DateOfBirth", before, after);

                    // Runs after the change event and reparses the stored text as yyyyMMdd, so
                    // BirthDay, BirthMonth, BirthYear and Age follow the new date; those derived
                    // properties raise no events of their own.
                    UpdateDOBRelatedFields(_dateOfBirth.ToNullableDateTime("yyyyMMdd"));
                }
            }
        }

        private long _intPersonId;
        public long PersonID
        {
            get
            {
                return _intPersonId;
            }
            set
            {
                // An equal id causes no event, so Save's update path, which writes back the id the
                // object already holds, does not signal a change.
                if (_intPersonId != value)
                {
                    object before = this.PersonID;
                    _intPersonId = value;
                    object after = this.PersonID;
                    OnPropertyChanged("PersonID", before, after);
                }
            }
        }
        private string _strFirstName;
        public string FirstName
        {
            get
            {
                return _strFirstName;
            }
            set
            {
                // This and each later string property repeat the DateOfBirth pattern: an ordinal
                // inequality check, then the store, then OnPropertyChanged with the property name.
                if (string.Equals(this._strFirstName, value, StringComparison.Ordinal) == false)
                {
                    object before = this.FirstName;
                    _strFirstName = value;
                    object after = this.FirstName;
                    OnPropertyChanged("FirstName", before, after);
                }
            }
        }
        private string _strLastName;
        public string LastName
        {
            get
            {
                return _strLastName;
            }
            set
            {
                if (string.Equals(this._strLastName, value, StringComparison.Ordinal) == false)
                {
                    object before = this.LastName;
                    _strLastName = value;
                    object after = this.LastName;
                    OnPropertyChanged("LastName", before, after);
                }
            }
        }
        private string _strSSN;
        public string SocialSecurityNumber
        {
            get
            {
                return _strSSN;
            }
            set
            {
                if (string.Equals(this._strSSN, value, StringComparison.Ordinal) == false)
                {
                    object before = this.SocialSecurityNumber;
                    _strSSN = value;
                    object after = this.SocialSecurityNumber;
                    OnPropertyChanged("SocialSecurityNumber", before, after);
                }
            }
        }
        private string _dateOfDeath;
        public string DateOfDeath
        {
            get
            {
                return _dateOfDeath;
            }
            set
            {
                if (string.Equals(this._dateOfDeath, value, StringComparison.Ordinal) == false)
                {
                    object before = this.DateOfDeath;
                    _dateOfDeath = value;
                    object after = this.DateOfDeath;
                    OnPropertyChanged("DateOfDeath", before, after);
                }
            }
        }
        /// <summary>
        /// The flag properties hold text; GetPersonDto turns them into nullable booleans with
        /// ToNullableBoolean, and MapFromDto turns them back with ToBooleanString.
        /// </summary>
        private string _strIsBlind;
        public string IsBlind
        {
            get
            {
                return _strIsBlind;
            }
            set
            {
                if (string.Equals(this._strIsBlind, value, StringComparison.Ordinal) == false)
                {
                    object before = this.IsBlind;
                    _strIsBlind = value;
                    object after = this.IsBlind;
                    OnPropertyChanged("IsBlind", before, after);
                }
            }
        }
        private string _strIsDisabled;
        public string IsDisabled
        {
            get
            {
                return _strIsDisabled;
            }
            set
            {
                if (string.Equals(this._strIsDisabled, value, StringComparison.Ordinal) == false)
                {
                    object before = this.IsDisabled;
                    _strIsDisabled = value;
                    object after = this.IsDisabled;
                    OnPropertyChanged("IsDisabled", before, after);
                }
            }
        }
        private string _strIsRetired;
        public string IsRetired
        {
            get
            {
                return _strIsRetired;
            }
            set
            {
                if (string.Equals(this._strIsRetired, value, StringComparison.Ordinal) == false)
                {
                    object before = this.IsRetired;
                    _strIsRetired = value;
                    object after = this.IsRetired;
                    OnPropertyChanged("IsRetired", before, after);
                }
            }
        }
        private string _strIsDeaf;
        public string IsDeaf
        {
            get
            {
                return _strIsDeaf;
            }
            set
            {
                if (string.Equals(this._strIsDeaf, value, StringComparison.Ordinal) == false)
                {
                    object before = this.IsDeaf;
                    _strIsDeaf = value;
                    object after = this.IsDeaf;
                    OnPropertyChanged("IsDeaf", before, after);
                }
            }
        }
        private string _strIsQualified;
        public string IsQualified
        {
            get
            {
                return _strIsQualified;
            }
            set
            {
                if (string.Equals(this._strIsQualified, value, StringComparison.Ordinal) == false)
                {
                    object before = this.IsQualified;
                    _strIsQualified = value;
                    object after = this.IsQualified;
                    OnPropertyChanged("IsQualified", before, after);
                }
            }
        }

        private string _strOccupation;
        public string Occupation
        {
            get
            {
                return _strOccupation;
            }
            set
            {
                if (string.Equals(this._strOccupation, value, StringComparison.Ordinal) == false)
                {
                    object before = this.Occupation;
                    _strOccupation = value;
                    object after = this.Occupation;
                    OnPropertyChanged("Occupation", before, after);
                }
            }
        }

        /// <summary>
        /// Kept as text here but sent to the DTO as a nullable long through ToNullableInt64.
        /// </summary>
        private string _strOccupationID;
        public string OccupationID
        {
            get
            {
                return _strOccupationID;
            }
            set
            {
                if (string.Equals(this._strOccupationID, value, StringComparison.Ordinal) == false)
                {
                    object before = this.OccupationID;
                    _strOccupationID = value;
                    object after = this.OccupationID;
                    OnPropertyChanged("OccupationID", before, after);
                }
            }
        }

        private string _strTitle;
        public string Title
        {
            get
            {
                return _strTitle;
            }
            set
            {
                if (string.Equals(this._strTitle, value, StringComparison.Ordinal) == false)
                {
                    object before = this.Title;
                    _strTitle = value;
                    object after = this.Title;
                    OnPropertyChanged("Title", before, after);
                }
            }
        }

        private long? _intContactId = null;
        public long? ContactID
        {
            get
            {
                return _intContactId;
            }
            set
            {
                // Nullable.Equals treats null and null as equal and null against a value as
                // different, so both clearing the id and setting it for the first time count as
                // changes.
                if (Nullable.Equals(this.ContactID, value) == false)
                {
                    object before = this.ContactID;
                    _intContactId = value;
                    object after = this.ContactID;
                    OnPropertyChanged("ContactID", before, after);
                }
            }
        }

        /// <summary>
        /// UpdateDOBRelatedFields fills these four from the birth date and overwrites them whenever
        /// it runs; as plain auto-properties they raise no change when set directly and
        /// GetPersonDto does not include them.
        /// </summary>
        public string BirthDay { get; set; }
        public string BirthMonth { get; set; }
        public string BirthYear { get; set; }
        public string Age { get; set; }

        public IContact Contact
        {
            get 
            {
                // Created on first read with the stored data layer, so the getter yields a Contact
                // even when none was assigned; assigning null makes the next read create a fresh
                // one.
                if (_contact == null)
                    _contact = new Contact(_dataLayer);
                return _contact; 
            }
            set { _contact = value; }
        }

        internal  PersonDto GetPersonDto()
        {
            // Builds a new DTO on each call. String dates are parsed as yyyyMMdd, and the flag and
            // occupation-id text is converted to nullable types. BirthDay, BirthMonth, BirthYear,
            // Age and Contact are not included.
            return new PersonDto()
            {
                ContactID = ContactID,
                DateOfBirth = DateOfBirth.ToNullableDateTime("yyyyMMdd"),
                DateOfDeath = DateOfDeath.ToNullableDateTime("yyyyMMdd"),
                FirstName = FirstName,
                IsBlind = IsBlind.ToNullableBoolean(),
                IsDeaf = IsDeaf.ToNullableBoolean(),
                IsDisabled = IsDisabled.ToNullableBoolean(),
                IsQualified = IsQualified.ToNullableBoolean(),
                IsRetired = IsRetired.ToNullableBoolean(),
                LastName = LastName,
                OccupationID = OccupationID.ToNullableInt64(),
                Occupation = Occupation,
                PersonID = PersonID,
                SocialSecurityNumber = SocialSecurityNumber,
                Title = Title
            };
        }

        internal void MapFromDto(PersonDto personDto)
        {
            // A null DTO returns before _isInitialized is set, so the object stays uninitialized
            // and later edits still will not mark it dirty.
            if (personDto == null)
                return;

            // These assignments go through the setters, so listeners hear about each changed
            // value, but IsDirty is not set because _isInitialized is still false.
            ContactID = personDto.ContactID;
            DateOfBirth = personDto.DateOfBirth.ToDateString("yyyyMMdd");
            FirstName = personDto.FirstName;
            DateOfDeath = personDto.DateOfDeath.ToDateString("yyyyMMdd");
            IsBlind = personDto.IsBlind.ToBooleanString();
            IsDeaf = personDto.IsDeaf.ToBooleanString();
            IsDisabled = personDto.IsDisabled.ToBooleanString();
            IsQualified = personDto.IsQualified.ToBooleanString();
            IsRetired = personDto.IsRetired.ToBooleanString();
            LastName = personDto.LastName;
            Occupation = personDto.Occupation;
            OccupationID = personDto.OccupationID.ToStringOrEmpty(); 
            PersonID = personDto.PersonID;
            SocialSecurityNumber = personDto.SocialSecurityNumber;
            Title = personDto.Title;

            // The DateOfBirth setter skips UpdateDOBRelatedFields when the formatted date equals
            // the text already held, so this call refreshes the derived fields from the DTO's date
            // in every case.
            UpdateDOBRelatedFields(personDto.DateOfBirth);

            // Set last so that the loading assignments above are not treated as edits.
            _isInitialized = true;
        }

        /// <summary>
        /// Age is the tax year minus the birth year only, ignoring month and day: if TaxYear is 40
        /// greater than the birth year, the result is "40" even when the birthday falls late in
        /// that year. Returns an empty string when the date is null or when TaxYear is unset or not
        /// an integer.
        /// </summary>
        internal string CalcuateAge(DateTime? dateOfBirth)
        {
            int taxyear;
            if (dateOfBirth != null && int.TryParse(Person.TaxYear, out taxyear))
            {
                int age = taxyear - ((DateTime)dateOfBirth).Year;
                return age.ToString();
            }
            return string.Empty;
        }

        /// <summary>
        /// Receives the parsed date from the DateOfBirth setter or the DTO's date from MapFromDto;
        /// for a null date CalcuateAge makes Age an empty string.
        /// </summary>
        private void UpdateDOBRelatedFields(DateTime? dateTime)
        {
            BirthDay = dateTime.ToDateString(DAY_FORMAT);
            BirthMonth = dateTime.ToDateString(MONTH_FORMAT);
            BirthYear = dateTime.ToDateString(YEAR_FORMAT);
            Age = CalcuateAge(dateTime);
        }

        internal PersonDto Save()
        {
            PersonDto personDto = this.GetPersonDto();

            // A PersonID of 0 marks a person not yet stored; the add path keeps the DTO the
            // service returns, which carries the id the service assigned.
            if(this.PersonID == 0)
            {
                personDto = _personService.AddPerson(personDto);
            }
            else
            {
                // The update path keeps the locally built DTO, so the id written back below is the
                // one the object already holds.
                _personService.UpdatePerson(personDto);
            }

            // After an add, assigning the id raises PropertyChanged and, on an initialized object,
            // sets IsDirty; clearing the flag on the next line, after this assignment, is what
            // leaves the saved person clean.
            this.PersonID = personDto.PersonID;
            this._isDirty = false;

            return personDto;
        }

        /// <summary>
        /// Copies every IPerson value except PersonID and ContactID, so this object keeps its own
        /// identity and contact link. Each assignment runs through the setters and can raise change
        /// events. The contact details go through Copy on this object's contact, which is created
        /// on demand if none is held.
        /// </summary>
        internal void Copy(IPerson sourcePerson)
        {
            this.DateOfBirth = sourcePerson.DateOfBirth;
            this.FirstName = sourcePerson.FirstName;
            this.DateOfDeath = sourcePerson.DateOfDeath;
            this.IsBlind = sourcePerson.IsBlind;
            this.IsDeaf = sourcePerson.IsDeaf;
            this.IsDisabled = sourcePerson.IsDisabled;
            this.IsQualified = sourcePerson.IsQualified;
            this.IsRetired = sourcePerson.IsRetired;
            this.LastName = sourcePerson.LastName;
            this.Occupation = sourcePerson.Occupation;
            this.OccupationID = sourcePerson.OccupationID;
            this.SocialSecurityNumber = sourcePerson.SocialSecurityNumber;
            this.Title = sourcePerson.Title;

            (this.Contact as Contact).Copy(sourcePerson.Contact);
        }
        #endregion
    }
}
