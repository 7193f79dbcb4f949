/*
 * Holds an individual tax return's own fields, its taxpayer and spouse persons and its
 * sub-clients, and maps them to and from INDTaxReturnDto. Data comes in through
 * MapFromTaxReturnDto, or through MapCompleteTaxReturnFromTaxReturnDto, which can build objects
 * without a data layer. Data goes out through GetINDTaxReturnDto, which Save, Add and
 * GetCompleteTaxReturnDto all use to fill the flat fields. Save writes dirty persons and contacts
 * first, so their new IDs reach TaxPayerID and SpouseID before the return DTO is built. The
 * display names are rebuilt on every read from both persons and FilingStatusID.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
    using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
    using log4net;

    /// <summary>
    /// Extends the shared TaxReturn base and adds the individual-return fields, two persons and the
    /// sub-client persistence logic.
    /// </summary>
    public class INDTaxReturn : TaxReturn, IINDTaxReturn, INotifyPropertyChanged
    {
        #region Fields
        private static readonly ILog _logger = LogManager.GetLogger(typeof(INDTaxReturn));

        /// <summary>
        /// Created on first read of TaxPayer, and replaced outright by
        /// MapCompleteTaxReturnFromTaxReturnDto.
        /// </summary>
        private IPerson _taxPayer;
        private IPerson _spouse;
        private IDataLayer _dataLayer;
        /// <summary>
        /// Set true only at the end of MapFromTaxReturnDto, and from then on OnPropertyChanged
        /// marks the return dirty.
        /// </summary>
        private bool _isInitialized = false;
        /// <summary>
        /// Set by OnPropertyChanged after initialization and cleared by Save once
        /// UpdateINDTaxReturn has run.
        /// </summary>
        private bool _isIndTaxReturnDirty = false;
        private IINDTaxReturnService _indTaxReturnService = null;
        private ISubClientService _subClientService = null;
        /// <summary>
        /// Overwritten by BuildClientFullName on each read of FullName or FullNameLastFirst, so it
        /// is never a stale cache.
        /// </summary>
        private string _fullName;
        private string _fullNameLastFirst;

        #endregion Fields

        public event PropertyChangedEventHandler PropertyChanged;

        #region Constructors
        /// <summary>
        /// Leaves the data layer and both services unset, so lazily created persons get a null data
        /// layer and the members that call the services need the other constructor.
        /// </summary>
        public INDTaxReturn()
            : base()
        {
        }

        public INDTaxReturn(IDataLayer dataLayer, int moduleID)
            : base(dataLayer, moduleID)
        {
            _dataLayer = dataLayer;
            // Both services are fetched once here and reused by Save, AddSubClient and
            // AddSubClients.
            ICoreServices coreServices = _dataLayer.GetCoreServices();
            _indTaxReturnService = coreServices.GetINDTaxReturnService();
            _subClientService = coreServices.GetSubClientService();
        }
        #endregion Constructors

        #region Properties
        public string Salutation { get; set; }
        /// <summary>
        /// The boolean-like fields are kept as strings. ToBooleanString fills them on load and
        /// ToNullableBoolean parses them back when the DTO is built.
        /// </summary>
        public string IsMFJMFSCompare { get; set; }
        public string IsLivingWithSpouse { get; set; }
        public string FamilyLinkParentID { get; set; }
        public string IsKiddieModified { get; set; }
        /// <summary>
        /// Filled with ToShortDateString on load and parsed back with the "yyyyMMdd" format in
        /// GetINDTaxReturnDto.
        /// </summary>
        public string LastKiddieTransferDate { get; set; }
        public string NumOfClientsInFamilyLink { get; set; }
        public string MFJLink { get; set; }
        public string MFJLinkUID { get; set; }
        public string MFJSplitID { get; set; }
        public string ThirdPartyDesignee { get; set; }
        public string DependentStatus { get; set; }
        public string SpouseDiedYear { get; set; }
        /// <summary>
        /// A null value makes MapFromTaxReturnDto skip mapping the taxpayer. Save sets it to the
        /// PersonID returned when a dirty taxpayer is saved.
        /// </summary>
        public long? TaxPayerID { get; set; }
        public long? SpouseID { get; set; }
        /// <summary>
        /// Only the value "2" makes BuildClientFullName include the spouse in the names.
        /// </summary>
        public string FilingStatusID { get; set; }

        public IPerson Spouse
        {
            get
            {
                // Created lazily, so Spouse never returns null. The new Person gets whatever
                // _dataLayer holds at that moment.
                if (_spouse == null)
                {
                    _spouse = new Person(_dataLayer);
                }

                return _spouse;
            }
        }

        public IPerson TaxPayer
        {
            get
            {
                if (_taxPayer == null)
                {
                    _taxPayer = new Person(_dataLayer);
                }

                return _taxPayer;
            }
        }

        public string FullName
        {
            get
            {
                // Recomputed on every get, so changes to either person show up at once.
                this.BuildClientFullName();
                return this._fullName;
            }
        }

        public string FullNameLastFirst
        {
            get
            {
                this.BuildClientFullName();
                return this._fullNameLastFirst;
            }
        }

        #endregion Properties

        internal override void InitializeTaxReturn()
        {
            base.InitializeTaxReturn();
        }

        protected void OnPropertyChanged(string propertyName, object before, object after)
        {
            // Changes made before MapFromTaxReturnDto finishes do not mark the return dirty, but
            // listeners are still notified.
            if (this._isInitialized == true)
            {
                _isIndTaxReturnDirty = true;
            }
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        internal override void MapFromTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            // The direct cast throws InvalidCastException if a plain TaxReturnDto is passed.
            INDTaxReturnDto indTaxReturnDto = (INDTaxReturnDto)taxReturnDto;
            MapINDTaxReturnFromTaxReturnDto(this, indTaxReturnDto);
            // The taxpayer is mapped only when the DTO carries an ID. Otherwise the existing
            // (possibly lazily created) taxpayer is left untouched.
            if (this.TaxPayerID.HasValue)
            {
                TaxPayer.PersonID = this.TaxPayerID.Value;
                ((Person)TaxPayer).MapFromDto(indTaxReturnDto.TaxPayer);
                ((Contact)((Person)TaxPayer).Contact)?.MapFromDto(indTaxReturnDto.TaxPayer.Contact);
            }

            if (this.SpouseID.HasValue)
            {
                Spouse.PersonID = this.SpouseID.Value;
                ((Person)Spouse).MapFromDto(indTaxReturnDto.Spouse);
                ((Contact)((Person)Spouse).Contact)?.MapFromDto(indTaxReturnDto.Spouse.Contact);
            }

            // Base mapping runs after the persons are mapped. The initialized flag is set last, so
            // nothing during loading counts as a change.
            base.MapFromTaxReturnDto(indTaxReturnDto);
            this._isInitialized = true;
        }

        internal override void MapCompleteTaxReturnFromTaxReturnDto(TaxReturnDto taxReturnDto, bool includeDataLayer = true)
        {
            INDTaxReturnDto indTaxReturnDto = (INDTaxReturnDto)taxReturnDto;
            MapINDTaxReturnFromTaxReturnDto(this, indTaxReturnDto);
            // Unlike MapFromTaxReturnDto, both persons are always replaced, even when the DTO has
            // no taxpayer. With includeDataLayer false they are built without a data layer.
            _taxPayer = includeDataLayer ? new Person(_dataLayer) : new Person();
            ((Person)_taxPayer).MapFromDto(indTaxReturnDto.TaxPayer);
            // A contact is created only when the DTO has a taxpayer, because its Contact is read
            // from that DTO.
            if (indTaxReturnDto.TaxPayer != null)
            {
                _taxPayer.Contact = includeDataLayer ? new Contact(_dataLayer) : new Contact();
                ((Contact)_taxPayer.Contact).MapFromDto(indTaxReturnDto.TaxPayer.Contact);
            }

            _spouse = includeDataLayer ? new Person(_dataLayer) : new Person();
            ((Person)_spouse).MapFromDto(indTaxReturnDto.Spouse);
            if (indTaxReturnDto.Spouse != null)
            {
                _spouse.Contact = includeDataLayer ? new Contact(_dataLayer) : new Contact();
                ((Contact)_spouse.Contact).MapFromDto(indTaxReturnDto.Spouse.Contact);
            }

            base.MapCompleteTaxReturnFromTaxReturnDto(indTaxReturnDto, includeDataLayer);
        }

        internal override void GetCompleteTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            // The flat fields are filled first, then the person and contact DTOs are attached to
            // them.
            INDTaxReturnDto indTaxReturnDto = (INDTaxReturnDto) taxReturnDto;
            this.GetINDTaxReturnDto(indTaxReturnDto);

            indTaxReturnDto.TaxPayer = ((Person)this.TaxPayer).GetPersonDto();
            indTaxReturnDto.TaxPayer.Contact = ((Contact)this.TaxPayer.Contact).GetContactDto();
            indTaxReturnDto.Spouse = ((Person)this.Spouse).GetPersonDto();
            indTaxReturnDto.Spouse.Contact = ((Contact)this.Spouse.Contact).GetContactDto();
            base.GetCompleteTaxReturnDto(indTaxReturnDto);
            // Runs after the base call. It gets null rather than an empty list when there are no
            // sub-clients.
            indTaxReturnDto.SubClients = this.MapSubClientsDtoFromSubClients();
        }

        public override void Save()
        {
            // Uses the base class's _lockObject, so Save and Add on the same return never run at
            // the same time.
            lock (_lockObject)
            {
                // Persons are saved before the return so that new PersonIDs flow into TaxPayerID
                // and SpouseID, which GetINDTaxReturnDto then copies. For example, a new taxpayer
                // with a null TaxPayerID gets the ID returned by Save.
                if (((Person)this.TaxPayer).IsDirty)
                {
                    var taxPayerDto = ((Person)this.TaxPayer).Save();
                    this.TaxPayerID = taxPayerDto.PersonID;
                }

                // The type pattern skips the contact when it is null or not a Contact, and it is
                // saved only when dirty.
                if (((Person)this.TaxPayer).Contact is Contact taxPayerContact && taxPayerContact.IsDirty)
                {
                    var taxPayerContactDto = taxPayerContact.Save();
                    taxPayerContact.ContactID = taxPayerContactDto.ContactID;
                }

                if (((Person)this.Spouse).IsDirty)
                {
                    var spouseDto = ((Person)this.Spouse).Save();
                    this.SpouseID = spouseDto.PersonID;
                }

                if (((Person)this.Spouse).Contact is Contact spouseContact && spouseContact.IsDirty)
                {
                    var spouseContactDto = spouseContact.Save();
                    spouseContact.ContactID = spouseContactDto.ContactID;
                }

                // Built only after the person saves, so it carries the updated person IDs.
                INDTaxReturnDto indTaxReturnDto = new INDTaxReturnDto();
                this.GetINDTaxReturnDto(indTaxReturnDto);
                this.SaveTaxReturn(indTaxReturnDto);
                this.SaveSubClients();

                // The extra update reuses the same DTO and runs only when a property change was
                // recorded after initialization, after the base return and sub-clients are saved.
                if (_isIndTaxReturnDirty)
                {
                    _indTaxReturnService.UpdateINDTaxReturn(indTaxReturnDto);
                    _isIndTaxReturnDirty = false;
                }
            }
        }

        /// <summary>
        /// Persists the sub-client through the service first, then maps the DTO the service returns
        /// into a new SubClient. That SubClient is stored under subClientNumber and returned.
        /// </summary>
        public override ISubClient AddSubClient(int subClientNumber)
        {
            _logger.Debug("Starts");
            try
            {
                var subClientDto = new SubClientDto()
                {
                    SubClientNumber = subClientNumber,
                    TaxReturnID = this.TaxReturnID,
                    Person = new PersonDto()
                };

                subClientDto = _subClientService.AddSubClient(subClientDto);
                SubClient subClient = new SubClient(this._dataLayer);
                subClient.MapFromDto(subClientDto);
                ((Person)subClient.Person).MapFromDto(subClientDto.Person);
                this.SubClients.Add(subClientNumber, subClient);
                return subClient;
            }
            catch (Exception e)
            {
                _logger.Error(e);
                // Logs the error and rethrows as a plain Exception whose message is the original's
                // full text, so callers cannot catch by the original type.
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Adds the sub-client only to the local collection. Nothing is sent to the service here;
        /// Add writes it later through AddSubClients, and Save writes it only if its person or the
        /// sub-client itself is dirty.
        /// </summary>
        public override void AddSubClientInMemory(int dependentNumber)
        {
            _logger.Debug("Starts");
            try
            {
                var subClientDto = new SubClientDto()
                {
                    SubClientNumber = dependentNumber,
                    TaxReturnID = this.TaxReturnID,
                };
                SubClient subClient = new SubClient(this._dataLayer);
                subClient.MapFromDto(subClientDto);
                ((Person)subClient.Person).MapFromDto(subClientDto.Person);
                this.SubClients.Add(dependentNumber, subClient);
            }
            catch (Exception e)
            {
                _logger.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Builds one DTO graph: flat fields, then each person DTO with its contact DTO attached.
        /// It adds the return through the base class and then sends all sub-clients in one bulk
        /// call.
        /// </summary>
        internal override void Add(TaxReturnDto taxReturnDto)
        {
            lock (_lockObject)
            {
                var indTaxReturnDto = taxReturnDto as INDTaxReturnDto;
                this.GetINDTaxReturnDto(indTaxReturnDto);
                Person taxPayer = this.TaxPayer as Person;
                ContactDto taxPayerContactDto = ((Contact)taxPayer.Contact).GetContactDto();
                PersonDto taxPayerDto = taxPayer.GetPersonDto();
                taxPayerDto.Contact = taxPayerContactDto;
                Person spouse = this.Spouse as Person;
                ContactDto spouseContactDto = ((Contact)spouse.Contact).GetContactDto();
                PersonDto spouseDto = spouse.GetPersonDto();
                spouseDto.Contact = spouseContactDto;
                indTaxReturnDto.TaxPayer = taxPayerDto;
                indTaxReturnDto.Spouse = spouseDto;
                base.Add(indTaxReturnDto);
                // Runs after base.Add, and each sub-client DTO carries that sub-client's own
                // TaxReturnID.
                this.AddSubClients();
            }
        }

        internal override void Copy(ITaxReturn sourceTaxReturn, bool useNewTaxReturnID=false)
        {
            // The direct cast means the source must be an INDTaxReturn.
            INDTaxReturn indTaxReturn = (INDTaxReturn)sourceTaxReturn;
            this.Salutation = indTaxReturn.Salutation;
            this.IsMFJMFSCompare = indTaxReturn.IsMFJMFSCompare;
            this.IsLivingWithSpouse = indTaxReturn.IsLivingWithSpouse;
            this.FamilyLinkParentID = indTaxReturn.FamilyLinkParentID;
            this.IsKiddieModified = indTaxReturn.IsKiddieModified;
            this.LastKiddieTransferDate = indTaxReturn.LastKiddieTransferDate;
            this.NumOfClientsInFamilyLink = indTaxReturn.NumOfClientsInFamilyLink;
            this.ThirdPartyDesignee = indTaxReturn.ThirdPartyDesignee;
            this.MFJSplitID = indTaxReturn.MFJSplitID;
            this.MFJLink = indTaxReturn.MFJLink;
            this.MFJLinkUID = indTaxReturn.MFJLinkUID;
            this.DependentStatus = indTaxReturn.DependentStatus;
            this.SpouseDiedYear = indTaxReturn.SpouseDiedYear;
            this.FilingStatusID = indTaxReturn.FilingStatusID;
            ((Person)this.TaxPayer).Copy(indTaxReturn.TaxPayer);
            ((Person)this.Spouse).Copy(indTaxReturn.Spouse);
            // Runs before the sub-client loop, which writes this.TaxReturnID onto every copied
            // sub-client.
            base.Copy(indTaxReturn, useNewTaxReturnID);

            // Copy sub-client information

            var sourceTaxReturnCast = sourceTaxReturn as TaxReturn;

            foreach (var sub in sourceTaxReturnCast.SubClients)
            {
                // The indexer replaces any sub-client already stored under the same key with a
                // fresh instance.
                this.SubClients[sub.Key] = new SubClient(_dataLayer);

                // update this tax return ID
                this.SubClients[sub.Key].TaxReturnID = this.TaxReturnID;

                this.SubClients[sub.Key].Copy(sourceTaxReturnCast.SubClients[sub.Key], true, false);
            }
        }

        /// <summary>
        /// Converts the DTO's typed values into this class's string fields through the extension
        /// methods. The two person IDs are copied as they are.
        /// </summary>
        private void MapINDTaxReturnFromTaxReturnDto(INDTaxReturn taxReturn, INDTaxReturnDto taxReturnDto)
        {
            taxReturn.Salutation = taxReturnDto.Salutation;
            taxReturn.IsMFJMFSCompare = taxReturnDto.IsMFJMFSCompare.ToBooleanString();
            taxReturn.IsLivingWithSpouse = taxReturnDto.IsLivingWithSpouse.ToBooleanString();
            taxReturn.FamilyLinkParentID = taxReturnDto.FamilyLinkParentID;
            taxReturn.IsKiddieModified = taxReturnDto.IsKiddieModified.ToBooleanString();
            taxReturn.LastKiddieTransferDate = taxReturnDto.LastKiddieTransferDate.ToShortDateString();
            taxReturn.NumOfClientsInFamilyLink = taxReturnDto.NumOfClientsInFamilyLink.ToStringOrEmpty();
            taxReturn.ThirdPartyDesignee = taxReturnDto.ThirdPartyDesignee;
            taxReturn.MFJSplitID = taxReturnDto.MFJSplitID;
            taxReturn.MFJLink = taxReturnDto.MFJLink;
            taxReturn.MFJLinkUID = taxReturnDto.MFJLinkUID;
            taxReturn.DependentStatus = taxReturnDto.DependentStatus.ToStringOrEmpty();
            taxReturn.SpouseDiedYear = taxReturnDto.SpouseDiedYear.ToStringOrEmpty();
            taxReturn.TaxPayerID = taxReturnDto.TaxPayerID;
            taxReturn.SpouseID = taxReturnDto.SpouseID;
            taxReturn.FilingStatusID = taxReturnDto.FilingStatusID.ToStringOrEmpty();
        }

        /// <summary>
        /// The reverse of MapINDTaxReturnFromTaxReturnDto. It parses the string fields back into
        /// nullable numbers, booleans and dates, and also copies TaxReturnID.
        /// </summary>
        private void GetINDTaxReturnDto(INDTaxReturnDto indTaxReturnDto)
        {
            indTaxReturnDto.DependentStatus = this.DependentStatus.ToNullableInt64();
            indTaxReturnDto.FamilyLinkParentID = this.FamilyLinkParentID;
            indTaxReturnDto.IsKiddieModified = this.IsKiddieModified.ToNullableBoolean();
            indTaxReturnDto.LastKiddieTransferDate = this.LastKiddieTransferDate.ToNullableDateTime("yyyyMMdd");
            indTaxReturnDto.NumOfClientsInFamilyLink = this.NumOfClientsInFamilyLink.ToNullableInt32();
            indTaxReturnDto.IsLivingWithSpouse = this.IsLivingWithSpouse.ToNullableBoolean();
            indTaxReturnDto.IsMFJMFSCompare = this.IsMFJMFSCompare.ToNullableBoolean();
            indTaxReturnDto.MFJSplitID = this.MFJSplitID;
            indTaxReturnDto.MFJLink = this.MFJLink;
            indTaxReturnDto.MFJLinkUID = this.MFJLinkUID;
            indTaxReturnDto.Salutation = this.Salutation;
            indTaxReturnDto.SpouseDiedYear = this.SpouseDiedYear.ToNullableInt64();
            indTaxReturnDto.SpouseID = this.SpouseID;
            indTaxReturnDto.TaxPayerID = this.TaxPayerID;
            indTaxReturnDto.ThirdPartyDesignee = this.ThirdPartyDesignee;
            indTaxReturnDto.TaxReturnID = this.TaxReturnID;
            indTaxReturnDto.FilingStatusID = this.FilingStatusID.ToNullableInt64();
        }

        /// <summary>
        /// For example, take taxpayer John Smith and spouse Jane Smith with status "2". The last
        /// names match ignoring case, so the spouse's is dropped, giving "John and Jane Smith" and
        /// "Smith, John and Jane". With a spouse named Jane Doe it gives "John Smith and Jane Doe"
        /// and "Smith, John and Jane Doe". Any other status gives "John Smith".
        /// </summary>
        private void BuildClientFullName()
        {
            string firstName = TaxPayer.FirstName ?? string.Empty;
            string lastName = TaxPayer.LastName ?? string.Empty;
            string taxPayerTitle = TaxPayer.Title ?? string.Empty;

            string spouseFirstName = Spouse.FirstName ?? string.Empty;
            string spouseLastName = Spouse.LastName ?? string.Empty;
            string spouseTitle = Spouse.Title ?? string.Empty;

            // When all six parts are empty, both names become empty, rather than a lone space or
            // ", ".
            if (firstName == String.Empty && lastName == String.Empty && taxPayerTitle == String.Empty
                && spouseFirstName == String.Empty && spouseLastName == String.Empty && spouseTitle == String.Empty)
            {
                _fullName = String.Empty;
                _fullNameLastFirst = String.Empty;
                return;
            }

            // Titles get a leading space so they can be appended directly after a name.
            if (!string.IsNullOrEmpty(taxPayerTitle))
            {
                taxPayerTitle = " " + taxPayerTitle;
            }

            if (!string.IsNullOrEmpty(spouseTitle))
            {
                spouseTitle = " " + spouseTitle;
            }

            // For any status other than "2", the spouse's names are dropped, but the spouse title
            // is still used in the checks above.
            if (FilingStatusID != "2")
            {
                spouseFirstName = String.Empty;
                spouseLastName = String.Empty;
            }

            // A spouse last name equal to the taxpayer's, ignoring case, is dropped so it appears
            // only once. The last branch then puts the shared last name at the end.
            if (String.Equals(lastName, spouseLastName, StringComparison.CurrentCultureIgnoreCase))
            {
                spouseLastName = String.Empty;
            }

            string clientNameSpan = " and ";
            string upperFirstName = firstName.ToUpper();

            // The connector becomes " AND " whenever ToUpper leaves the first name unchanged,
            // which includes an all-caps name like "JOHN" and an empty one.
            if (firstName == upperFirstName)
            {
                clientNameSpan = " AND ";
            }

            if (FilingStatusID != "2")
            {
                _fullName = firstName + " " + lastName + taxPayerTitle;
            }
            else if (spouseLastName.Length > 0)
            {
                _fullName = firstName + " " + lastName + taxPayerTitle + clientNameSpan + spouseFirstName + " " + spouseLastName + spouseTitle;
            }
            else
            {
                _fullName = firstName + taxPayerTitle + clientNameSpan + spouseFirstName + spouseTitle + " " + lastName;
            }

            // Always starts with the taxpayer. The spouse is added below only for status "2" with
            // a non-empty spouse first name.
            _fullNameLastFirst = lastName + ", " + firstName + taxPayerTitle;

            if ((FilingStatusID == "2") && !string.IsNullOrEmpty(spouseFirstName))
            {
                _fullNameLastFirst = _fullNameLastFirst + clientNameSpan + spouseFirstName;
                if (spouseLastName.Length > 0)
                {
                    _fullNameLastFirst = _fullNameLastFirst + " " + spouseLastName;
                }
                _fullNameLastFirst = _fullNameLastFirst + spouseTitle;
            }
        }

        /// <summary>
        /// Each sub-client's person is saved before the sub-client, so a new PersonID is set into
        /// SubClientPersonID before subClient.Save runs.
        /// </summary>
        private void SaveSubClients()
        {
            // We have to use the foreach and iterate through the list manually because we want a "strongly typed" subclient instance like SubClient not Isubclient.
            foreach (var item in this.SubClients)
            {
                var subClient = item.Value;
                var subClientPerson = (Person)subClient.Person;
                if (subClientPerson.IsDirty)
                {
                    var personDto = subClientPerson.Save();
                    subClient.SubClientPersonID = personDto.PersonID;
                }

                if (subClient.IsDirty)
                {
                    subClient.Save();
                }
            }
        }

        /// <summary>
        /// Makes no service call when there are no sub-clients. Otherwise it sends them all in a
        /// single AddSubClients call.
        /// </summary>
        private void AddSubClients()
        {
            if (this.SubClients == null || this.SubClients.Count == 0)
            {
                return;
            }

            List<SubClientDto> subClientDtos = this.MapSubClientsDtoFromSubClients();
            _subClientService.AddSubClients(subClientDtos);
        }

        /// <summary>
        /// Copies the subclient to dto so that it can be sent off dataserver to be saved in database.
        /// </summary>
        /// <returns></returns>
        private List<SubClientDto> MapSubClientsDtoFromSubClients()
        {
            // Returns null rather than an empty list, so callers and DTO consumers must handle
            // null.
            if (this.SubClients == null || this.SubClients.Count == 0)
            {
                return null;
            }

            List<SubClientDto> subClientDtos = new List<SubClientDto>();
            foreach (var item in this.SubClients)
            {
                var subClient = item.Value;
                SubClientDto subClientDto = new SubClientDto
                {
                    SubClientNumber = subClient.SubClientNumber,
                    Relationship = subClient.Relationship,
                    TaxReturnID = subClient.TaxReturnID,
                    TypeOfEntity = subClient.TypeOfEntity.ToNullableInt64(),
                };

                // When a sub-client has no person, the DTO's Person is left as the DTO created it.
                if (subClient.Person != null)
                {
                    subClientDto.Person = ((Person)subClient.Person).GetPersonDto();
                }

                subClientDtos.Add(subClientDto);
            }

            return subClientDtos;
        }
    }
}
