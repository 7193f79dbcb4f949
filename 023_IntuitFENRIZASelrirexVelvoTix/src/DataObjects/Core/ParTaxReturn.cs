/*
 * Extends the base tax return with PAR fields, an organisation with its contact, and sub-client
 * handling, and moves all of these between domain objects and DTOs. Loading goes through
 * MapFromTaxReturnDto or MapCompleteTaxReturnFromTaxReturnDto, which copy DTO values into string
 * properties and rebuild the organisation. GetCompleteTaxReturnDto and GetPARTaxReturnDto go the
 * other way and turn those strings back into nullable longs. Every property setter goes through
 * one change path that raises PropertyChanged and marks the PAR data dirty only after
 * MapFromTaxReturnDto has finished. Save and Add hold the base lock and write the organisation and
 * contact before the return, so the return's DTO carries their IDs; sub-clients are handled after
 * that.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Intuit.Applications.FENRIZA.DatabaseService;
using log4net;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    public class PARTaxReturn : TaxReturn, IPARTaxReturn
    {
        #region Private Member Variables

        /// <summary>
        /// Shared by all instances; AddSubClient and AddSubClientInMemory log their start and any
        /// exception through it.
        /// </summary>
        private static readonly ILog _logger = LogManager.GetLogger(typeof(PARTaxReturn));

        private IOrganisation _organisation;
        private IDataLayer _dataLayer;
        /// <summary>
        /// Set only at the end of MapFromTaxReturnDto. Until then, property changes raise events
        /// but leave the return clean, so loading values from a DTO does not count as an edit.
        /// </summary>
        private bool _isInitialized;
        /// <summary>
        /// Decides whether Save calls UpdatePARTaxReturn. OnPropertyChanged sets it after
        /// initialization, and Save clears it once that update has been sent.
        /// </summary>
        private bool _isParTaxReturnDirty;
        private long? _organisationID;
        private string _principalProduct;
        private string _taxShelterRegNumber;
        private string _typeofEntity;
        private string _taxMattersPartnerNumber;
        private string _partnersCapitalAccounts;
        private string _k1ExportTo1040;

        // PAR Services
        private IPARTaxReturnService _parTaxReturnService;
        /// <summary>
        /// Used for the immediate sub-client insert in AddSubClient and for the batch insert in
        /// AddSubClients.
        /// </summary>
        private ISubClientService _subClientService;

        #endregion

        #region Event handlers

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        /// <summary>
        /// Principal Product Serial number on Form 1
        /// </summary>
        public string PrincipalProduct
        {
            get { return _principalProduct; }
            // An equal value returns early, so assigning the same string neither raises
            // PropertyChanged nor dirties the return. The same pattern holds for the other string
            // properties.
            set { if (_principalProduct == value) return; OnPropertyChanged("PrincipalProduct", _principalProduct, value); _principalProduct = value; }
        }

        public string TaxShelterRegNumber
        {
            get { return _taxShelterRegNumber; }
            set { if (_taxShelterRegNumber == value) return; OnPropertyChanged("TaxShelterRegNumber", _taxShelterRegNumber, value); _taxShelterRegNumber = value; }
        }

        public string TypeofEntity
        {
            get { return _typeofEntity; }
            set { if (_typeofEntity == value) return; OnPropertyChanged("TypeofEntity", _typeofEntity, value); _typeofEntity = value; }
        }

        public string TaxMattersPartnerNumber
        {
            get { return _taxMattersPartnerNumber; }
            set { if (_taxMattersPartnerNumber == value) return; OnPropertyChanged("TaxMattersPartnerNumber", _taxMattersPartnerNumber, value); _taxMattersPartnerNumber = value; }
        }

        public string PartnersCapitalAccounts
        {
            get { return _partnersCapitalAccounts; }
            set { if (_partnersCapitalAccounts == value) return; OnPropertyChanged("PartnersCapitalAccounts", _partnersCapitalAccounts, value); _partnersCapitalAccounts = value; }
        }

        public long? OrganisationID
        {
            get
            {
                return _organisationID;
            }
            set
            {
                if (_organisationID == value) return;
                // Unlike the string setters, the field is assigned before the change is reported,
                // so PropertyChanged handlers that read OrganisationID see the new value.
                var before = OrganisationID;
                _organisationID = value;
                var after = OrganisationID;
                OnPropertyChanged("OrganisationID", before, after);
            }
        }
        public string K1ExportTo1040
        {
            get { return _k1ExportTo1040; }
            set { if (_k1ExportTo1040 == value) return; OnPropertyChanged("K1ExportTo1040", _k1ExportTo1040, value); _k1ExportTo1040 = value; }
        }

        public IOrganisation Organisation 
        {
            get
            {
                // Created lazily against the stored data layer. An instance made with the
                // parameterless constructor has no data layer, so the organisation created here
                // gets a null one.
                if (_organisation == null)
                {
                    _organisation = new Organisation(_dataLayer);
                }
                return _organisation;
            }
        } 

        /// <summary>
        /// Leaves the data layer and both services unset, so any call that reaches the PAR or
        /// sub-client service needs the other constructor.
        /// </summary>
        public PARTaxReturn()
        {
        }

        public PARTaxReturn(IDataLayer dataLayer, int moduleID) : base(dataLayer, moduleID)
        {
            _dataLayer = dataLayer;
            // Both services come from the data layer's core services and are only assigned here.
            var coreServices = _dataLayer.GetCoreServices();
            _parTaxReturnService = coreServices.GetPARTaxReturnService();
            _subClientService = coreServices.GetSubClientService();
        }

        /// <summary>
        /// The values are ignored; the event is raised on every change, and the dirty flag changes
        /// only once initialization is done.
        /// </summary>
        protected void OnPropertyChanged(string propertyName, Object before, Object after)
        {
            // Only mark TaxReturn is dirty after initialization
            if (_isInitialized) _isParTaxReturnDirty = true;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        #region Private and Internal methods
        internal override void MapFromTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            // A direct cast, so a DTO of any other type throws InvalidCastException.
            var pARTaxReturnDto = (PARTaxReturnDto)taxReturnDto;
            // On a first load this runs while _isInitialized is still false, so these assignments
            // raise PropertyChanged but do not mark the return dirty.
            MapPARTaxReturnFromTaxReturnDto(this,pARTaxReturnDto);
            // Getting organization data

            if(OrganisationID.HasValue && OrganisationID != 0)
            {
                // The organisation is mapped only for a non-null, non-zero ID; for example, an
                // OrganisationID of 0 or null leaves the lazily created organisation unmapped. The
                // contact is mapped only when the organisation's contact is a Contact.
                Organisation.OrganisationID = OrganisationID.Value;
                (Organisation as Organisation).MapFromDto(pARTaxReturnDto.Organisation);
                ((Organisation as Organisation).Contact as Contact)?.MapFromDto(pARTaxReturnDto.Organisation.Contact);
            }
            // base  logic for map TaxReturnDTo 
            base.MapFromTaxReturnDto(pARTaxReturnDto);
            // Set last so that everything above counts as loaded state; from here on, any property
            // change marks the PAR return dirty for Save.
            _isInitialized = true;
        }

        /// <summary>
        /// Rebuilds the return from a complete DTO and always replaces the organisation. With
        /// includeDataLayer false, the organisation and contact are created without a data layer.
        /// This path does not set _isInitialized.
        /// </summary>
        internal override void MapCompleteTaxReturnFromTaxReturnDto(TaxReturnDto taxReturnDto, bool includeDataLayer = true)
        {
            var pARTaxReturnDto = (PARTaxReturnDto)taxReturnDto;
            MapPARTaxReturnFromTaxReturnDto(this, pARTaxReturnDto);

            //Map Organization and contact data

            _organisation = includeDataLayer ? new Organisation(_dataLayer):new Organisation();
            (_organisation as Organisation).MapFromDto(pARTaxReturnDto.Organisation);
            // A contact is created and mapped only when the DTO has an organisation; otherwise no
            // contact is assigned here.
            if (pARTaxReturnDto.Organisation != null)
            {
                _organisation.Contact = includeDataLayer ? new Contact(_dataLayer) : new Contact();
                (_organisation.Contact as Contact).MapFromDto(pARTaxReturnDto.Organisation.Contact);
            }
            base.MapCompleteTaxReturnFromTaxReturnDto(pARTaxReturnDto, includeDataLayer);
        }


        /// <summary>
        /// Fills a complete DTO in order: PAR fields, then organisation with contact, then base
        /// fields, then sub-clients, which stay null when there are none.
        /// </summary>
        internal override void GetCompleteTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            var pARTaxReturnDto = (PARTaxReturnDto)taxReturnDto;

            GetPARTaxReturnDto(pARTaxReturnDto);

            //Get Organization and contact data
            pARTaxReturnDto.Organisation = (Organisation as Organisation).GetOrganisationDto();
            // Organisation.Contact must be a non-null Contact here, because the cast result is
            // dereferenced without a check.
            pARTaxReturnDto.Organisation.Contact = (Organisation.Contact as Contact).GetContactDto();

            // Base.GetTaxReturnDto
            base.GetCompleteTaxReturnDto(pARTaxReturnDto);

            // Sub Client DTOs
            pARTaxReturnDto.SubClients = MapSubClientsDtoFromSubClients();
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Order matters here. The organisation and contact are written first, then the PAR DTO is
        /// built so it carries the new OrganisationID. The base return and the sub-clients follow,
        /// and the PAR row is written last and only if something changed.
        /// </summary>
        public override void Save()
        {
            lock (_lockObject)
            {
                // Save Organization and Contact
                if((Organisation as Organisation).IsDirty)
                {
                    var organisationDto = (Organisation as Organisation).Save();
                    // On an initialized return, a new ID that differs from the old one marks the
                    // PAR return dirty, which later triggers UpdatePARTaxReturn.
                    OrganisationID = organisationDto.OrganisationID;
                }
                if ((Organisation as Organisation).Contact is Contact contact && contact.IsDirty)
                {
                    var contactDto = contact.Save();
                    contact.ContactID = contactDto.ContactID;
                }
                // Built after the organisation save so OrganisationID is current; the same DTO
                // goes to the base save and to the PAR update.
                var pARTaxReturnDto = new PARTaxReturnDto();
                GetPARTaxReturnDto(pARTaxReturnDto);

                // Call Base method
                SaveTaxReturn(pARTaxReturnDto);

                // Save pending Sub Client Objects
                SaveSubClients();

                // Save PAR Tax Return
                if(_isParTaxReturnDirty)
                {
                    // Sent only when a PAR property changed after initialization. The flag is
                    // cleared only after the call returns, so an update that throws leaves it set
                    // for the next Save.
                    _parTaxReturnService.UpdatePARTaxReturn(pARTaxReturnDto);
                    _isParTaxReturnDirty = false;
                }
            }
        }

        /// <summary>
        /// Inserts the sub-client through the service straight away, maps the returned DTO into a
        /// new SubClient and registers it under subClientNumber. The DTO starts with empty
        /// organisation and contact DTOs.
        /// </summary>
        public override ISubClient AddSubClient(int subClientNumber)
        {
            _logger.Debug("Starts");
            try
            {
                var subClientDto = new SubClientDto() { SubClientNumber = subClientNumber, TaxReturnID = TaxReturnID, Organisation = new OrganisationDto() {Contact = new ContactDto() } };
                subClientDto = _subClientService.AddSubClient(subClientDto);

                // Set SubClient with TaxReturnID 
                SubClient subClient = new SubClient(_dataLayer);
                // MapFromDto leaves the sub-client initialized but not dirty, so SaveSubClients
                // will not write it again until it is edited.
                subClient.MapFromDto(subClientDto);
                (subClient.Organisation as Organisation).MapFromDto(subClientDto.Organisation);
                if(subClient.Organisation != null)
                {
                    (subClient.Organisation.Contact as Contact).MapFromDto(subClientDto.Organisation.Contact);

                }
                SubClients.Add(subClientNumber, subClient);
                return subClient;
            }
            catch (Exception exception)
            {
                _logger.Error(exception);
                // Callers receive a plain Exception whose message is the original exception's
                // ToString text, not the original exception type.
                throw new Exception($"{exception}");
            }
        }

        /// <summary>
        /// Builds the sub-client the same way as AddSubClient but without the service call, so
        /// nothing is written yet. It reaches the service later through Add, which sends every
        /// sub-client in one batch, or through Save once an edit marks it dirty.
        /// </summary>
        public override void AddSubClientInMemory(int subClientNumber)
        {
            _logger.Debug("Starts");
            try
            {
                var subClientDto = new SubClientDto() { SubClientNumber = subClientNumber, TaxReturnID = TaxReturnID, Organisation = new OrganisationDto() { Contact = new ContactDto() } };
                // Set SubClient with TaxReturnID 
                SubClient subClient = new SubClient(_dataLayer);
                subClient.MapFromDto(subClientDto);
                (subClient.Organisation as Organisation).MapFromDto(subClientDto.Organisation);
                if (subClient.Organisation != null)
                {
                    (subClient.Organisation.Contact as Contact).MapFromDto(subClientDto.Organisation.Contact);

                }
                SubClients.Add(subClientNumber, subClient);
            }
            catch (Exception exception)
            {
                _logger.Error(exception);
                throw new Exception($"{exception}");
            }
        }

        #endregion

        #region Internal methods

        internal override void Add(TaxReturnDto taxReturnDto)
        {
            lock (_lockObject)
            {
                // START: ADD ORGANIZATION AND CONTACT FIRST AND THEN ADD TAX RETURN.

                var organisation = (Organisation as Organisation);
                var contactDto = (organisation.Contact as Contact).GetContactDto();
                var organisationDto = organisation.GetOrganisationDto();
                organisationDto.Contact = contactDto;
                // An as-cast, so a DTO of another type gives null and the next assignment throws.
                var parTaxReturnDto = taxReturnDto as PARTaxReturnDto;

                parTaxReturnDto.Organisation = organisationDto;
                // GetPARTaxReturnDto does not touch Organisation, so the organisation DTO attached
                // above stays in place.
                GetPARTaxReturnDto(parTaxReturnDto);
                // END

                base.Add(parTaxReturnDto);
                // Save SubClients - Add SubClients after calling Add tax return, TaxReturn ID (Datalayer Entity) should be generated for SubClients.
                AddSubClients();
            }
        }

        /// <summary>
        /// sourceTaxReturn must be a PARTaxReturn; with any other type the as-cast is null and the
        /// first property read throws. The setters run through OnPropertyChanged, so on an
        /// initialized return each changed value marks it dirty.
        /// </summary>
        internal override void Copy(ITaxReturn sourceTaxReturn, bool useNewTaxReturnID = false)
        {
            var sourceParTaxReturn = sourceTaxReturn as PARTaxReturn;

            PrincipalProduct = sourceParTaxReturn.PrincipalProduct;
            TaxMattersPartnerNumber = sourceParTaxReturn.TaxMattersPartnerNumber;
            TaxShelterRegNumber = sourceParTaxReturn.TaxShelterRegNumber;
            TypeofEntity = sourceParTaxReturn.TypeofEntity;
            PartnersCapitalAccounts = sourceParTaxReturn.PartnersCapitalAccounts;
            K1ExportTo1040 = sourceParTaxReturn.K1ExportTo1040;
            (Organisation as Organisation).Copy(sourceParTaxReturn.Organisation);
            
            // The sub-clients below read TaxReturnID after this call, so they take whatever ID
            // base.Copy leaves on this return.
            base.Copy(sourceParTaxReturn, useNewTaxReturnID);

            foreach(var subclient in (sourceTaxReturn as TaxReturn).SubClients)
            {
                // Each source key gets a fresh SubClient, which replaces any entry with that
                // number and keeps entries the source lacks. Organisation data is copied but
                // person data is not. The new sub-client is never initialized, so it does not
                // become dirty and SaveSubClients will not write its row, while Add's batch insert
                // will.
                SubClients[subclient.Key] = new SubClient(_dataLayer);
                SubClients[subclient.Key].TaxReturnID = this.TaxReturnID;
                SubClients[subclient.Key].Copy((sourceTaxReturn as TaxReturn).SubClients[subclient.Key], false,true);
            }

        }

        #endregion

        #region private methods

        /// <summary>
        /// DTO fields other than PrincipalProduct and TaxShelterRegNumber become strings through
        /// ToStringOrEmpty. GetPARTaxReturnDto reverses this with ToNullableInt64, so for example a
        /// TypeofEntity of 3 becomes "3" and then 3 again.
        /// </summary>
        private void MapPARTaxReturnFromTaxReturnDto(PARTaxReturn taxReturn, PARTaxReturnDto taxReturnDto)
        {
            taxReturn.PrincipalProduct = taxReturnDto.PrincipalProduct;
            taxReturn.TaxMattersPartnerNumber = taxReturnDto.TaxMattersPartnerNumber.ToStringOrEmpty();
            taxReturn.TaxShelterRegNumber = taxReturnDto.TaxShelterRegNumber;
            taxReturn.TypeofEntity = taxReturnDto.TypeofEntity.ToStringOrEmpty();
            taxReturn.PartnersCapitalAccounts = taxReturnDto.PartnersCapitalAccounts.ToStringOrEmpty();
            taxReturn.OrganisationID = taxReturnDto.OrganisationID;
            taxReturn.K1ExportTo1040 = taxReturnDto.K1ExportTo1040.ToStringOrEmpty();
        }

        /// <summary>
        /// Writes the PAR fields, OrganisationID and TaxReturnID into an existing DTO; Organisation
        /// and SubClients are left for callers to fill.
        /// </summary>
        private void GetPARTaxReturnDto(PARTaxReturnDto parTaxReturnDto)
        {
            parTaxReturnDto.PrincipalProduct = PrincipalProduct;
            parTaxReturnDto.TaxMattersPartnerNumber = TaxMattersPartnerNumber.ToNullableInt64();
            parTaxReturnDto.TaxShelterRegNumber = TaxShelterRegNumber;
            parTaxReturnDto.TypeofEntity = TypeofEntity.ToNullableInt64();
            parTaxReturnDto.PartnersCapitalAccounts = PartnersCapitalAccounts.ToNullableInt64(); 
            parTaxReturnDto.OrganisationID = OrganisationID;
            parTaxReturnDto.TaxReturnID = TaxReturnID;
            parTaxReturnDto.K1ExportTo1040 = K1ExportTo1040.ToNullableInt64();

        }

        /// <summary>
        /// For each sub-client, a dirty organisation is saved and its ID is assigned to
        /// SubClientOrganisationID. On an initialized sub-client that change sets IsDirty, so the
        /// sub-client row is saved in the same pass with the new ID.
        /// </summary>
        private void SaveSubClients()
        {
            foreach (var subClientKeyValuePair in SubClients)
            {
                var subClient = subClientKeyValuePair.Value;
                var organisation = subClient.Organisation as Organisation;
                // Save pending organization object
                if (organisation.IsDirty)
                {
                    var organisationDto = organisation.Save();
                    subClient.SubClientOrganisationID = organisationDto.OrganisationID;   
                }
                // Save contact if contact is dirty
                if(organisation != null)
                {
                    var contact = organisation.Contact as Contact;
                    if(contact != null && contact.IsDirty)
                    {
                        var contactDto = contact.Save();
                        contact.ContactID = contactDto.ContactID;
                    }
                }

                if (subClient.IsDirty)
                {
                    subClient.Save();
                }
            }
        }

        private void AddSubClients()
        {
            // Skips the service call when there are no sub-clients, since
            // MapSubClientsDtoFromSubClients would return null.
            if (SubClients == null || SubClients.Count == 0) return;
            var subClientDtos = MapSubClientsDtoFromSubClients();
            _subClientService.AddSubClients(subClientDtos);
        }

        /// <summary>
        /// Builds insert DTOs from each sub-client's number, relationship, TaxReturnID and entity
        /// type, plus organisation and contact DTOs when present. SubClientID, SubClientPersonID
        /// and SubClientOrganisationID are not included. Returns null rather than an empty list
        /// when there are no sub-clients.
        /// </summary>
        private List<SubClientDto> MapSubClientsDtoFromSubClients()
        {
            if (SubClients == null || SubClients.Count == 0) return null;
            var subClientDtos = new List<SubClientDto>();
            foreach (var subClientKeyValuePair in SubClients)
            {
                var subClient = subClientKeyValuePair.Value;
                var subClientDto = new SubClientDto
                {
                    SubClientNumber = subClient.SubClientNumber,
                    Relationship = subClient.Relationship,
                    TaxReturnID = subClient.TaxReturnID,
                    TypeOfEntity = subClient.TypeOfEntity.ToNullableInt64()
                };

                if (subClient.Organisation != null)
                {
                    subClientDto.Organisation = (subClient.Organisation as Organisation).GetOrganisationDto();
                    if (subClient.Organisation.Contact != null)
                    {
                        subClientDto.Organisation.Contact = (subClient.Organisation.Contact as Contact).GetContactDto();
                    }
                }


                subClientDtos.Add(subClientDto);
            }
            return subClientDtos;
        }
        #endregion
    }
}
