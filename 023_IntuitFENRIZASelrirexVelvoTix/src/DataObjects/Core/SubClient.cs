/*
 * Represents one sub-client of a tax return: it tracks its IDs, relationship and entity type with
 * change notification, and lazily creates its person and organisation. MapFromDto loads values and
 * then marks the object initialized; only after that do property changes set IsDirty. Save turns
 * the fields into a SubClientDto, inserts it when SubClientID is 0 and updates it otherwise, then
 * stores the resulting ID and clears the dirty flag. Copy transfers the descriptive fields, and on
 * request the person and organisation data, and leaves the IDs to the caller.
 */
using System;
using System.ComponentModel;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    public class SubClient : ISubClient
    {
        #region Private Field Members

        private IDataLayer _dataLayer;
        private long _subClientID;
        private long _subClientNumber;
        private Guid _taxReturnID;
        private long? _subClientPersonID;
        private long? _subClientOrganisationID;
        private string _relationship;
        private string _typeOfEntity; 
        private IPerson _person;
        private IOrganisation _organisation;
        /// <summary>
        /// Set by MapFromDto. Before that, setter calls raise PropertyChanged without dirtying the
        /// object, which also covers Copy on a new instance.
        /// </summary>
        private bool _isInitialized;
        private bool _isDirty;
        private ISubClientService _subClientService;

        #endregion

        public event PropertyChangedEventHandler PropertyChanged;

        public SubClient(IDataLayer dataLayer)
        {
            _dataLayer = dataLayer;
            // dataLayer is dereferenced at once, so a null argument throws here. The service
            // fetched here is the one Save uses.
            _subClientService = dataLayer.GetCoreServices().GetSubClientService();
        }

        /// <summary>
        /// The values are ignored; PropertyChanged is raised, and IsDirty is set once initialized.
        /// </summary>
        private void OnPropertyChanged(string propertyName, Object before, Object after)
        {
            // Only mark contact is dirty after initialization
            if (_isInitialized) IsDirty = true;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Readable by anyone but settable only inside this assembly. OnPropertyChanged sets it,
        /// and Save clears the backing field directly.
        /// </summary>
        public bool IsDirty
        {
            get
            {
                return _isDirty;
            }
            internal set
            {
                _isDirty = value;
            }
        }

        #region Public properties

        public long SubClientID
        {
            get
            { 
                return _subClientID;
            }
            set
            {
                // A same-value assignment returns early, so it neither raises PropertyChanged nor
                // sets IsDirty; every setter below follows this pattern.
                if (_subClientID == value) return;
                var before = SubClientID;
                _subClientID = value;
                var after = SubClientID;
                OnPropertyChanged("SubClientID",before,after);
            }
        }

        public long SubClientNumber
        {
            get
            { 
                return _subClientNumber;
            }
            set
            {
                if (_subClientNumber == value) return;
                var before = SubClientNumber;
                _subClientNumber = value;
                var after = SubClientNumber;
                OnPropertyChanged("SubClientNumber",before,after);
            }
        }

        public Guid TaxReturnID
        {
            get
            { 
                return _taxReturnID;
            }
            set
            {
                if (_taxReturnID == value) return;
                var before = TaxReturnID;
                _taxReturnID = value;
                var after = TaxReturnID;
                OnPropertyChanged("TaxReturnID",before,after);
            }
        }

        public long? SubClientPersonID
        {
            get
            { 
                return _subClientPersonID;
            }
            set
            {
                if (_subClientPersonID == value) return;
                var before = SubClientPersonID;
                _subClientPersonID = value;
                var after = SubClientPersonID;
                OnPropertyChanged("SubClientPersonID",before,after);
            }
        } 

        public long? SubClientOrganisationID
        {
            get
            { 
                return _subClientOrganisationID;
            }
            set
            {
                if (_subClientOrganisationID == value) return;
                var before = SubClientOrganisationID;
                _subClientOrganisationID = value;
                var after = SubClientOrganisationID;
                OnPropertyChanged("SubClientOrganisationID",before,after);
            }
        } 

        public string Relationship
        {
            get
            { 
                return _relationship;
            }
            set
            {
                if (_relationship == value) return;
                var before = Relationship;
                _relationship = value;
                var after = Relationship;
                OnPropertyChanged("Relationship",before,after);
            }
        } 

        public string TypeOfEntity
        {
            get
            {
                return _typeOfEntity;
            }
            set
            {
                if (_typeOfEntity == value) return;
                var before = TypeOfEntity;
                _typeOfEntity = value;
                var after = TypeOfEntity;
                OnPropertyChanged("TypeOfEntity", before, after);
            }
        }

        public IPerson Person 
        {
            get
            {
                // Created lazily with the sub-client's data layer. GetSubClientDto carries only
                // SubClientPersonID, not this object.
                if (_person == null)
                {
                    _person = new Person(_dataLayer);
                }
                return _person;
            }
        } 

        public IOrganisation Organisation 
        {
            get
            {
                // Created lazily, so this getter never returns null.
                if (_organisation == null)
                {
                    _organisation = new Organisation(_dataLayer);
                }
                return _organisation;
            }

        }

        // Private and Internal properties and methods

        internal SubClientDto GetSubClientDto()
        {
            // TypeOfEntity goes back from string to a nullable long; person and organisation
            // travel only as their IDs.
            var subClientDto = new SubClientDto
            {
                SubClientID = SubClientID,
                SubClientNumber = SubClientNumber,
                TaxReturnID = TaxReturnID,
                Relationship = Relationship,
                SubClientPersonID = SubClientPersonID,
                SubClientOrganisationID = SubClientOrganisationID,
                TypeOfEntity = TypeOfEntity.ToNullableInt64() 
            };
            return subClientDto;
        }

        internal void MapFromDto(SubClientDto subClientDto)
        {
            // A null DTO leaves the object uninitialized, so later edits still do not set IsDirty.
            if (subClientDto == null) return;
            SubClientID = subClientDto.SubClientID;
            SubClientNumber = subClientDto.SubClientNumber;
            SubClientPersonID = subClientDto.SubClientPersonID;
            TaxReturnID = subClientDto.TaxReturnID;
            Relationship = subClientDto.Relationship;
            TypeOfEntity = subClientDto.TypeOfEntity.ToStringOrEmpty();
            SubClientOrganisationID = subClientDto.SubClientOrganisationID;
            // Set last so the assignments above do not count as edits. A second MapFromDto call
            // would mark changed values dirty.
            _isInitialized = true;
        }

        internal SubClientDto Save()
        {
            var subClientDto = GetSubClientDto();
            // A zero ID means the sub-client was never stored. The insert returns a DTO carrying
            // the new ID, while an update keeps the local DTO and its existing ID.
            if(SubClientID == 0)
            {
                subClientDto =  _subClientService.AddSubClient(subClientDto);
            }
            else
            {
                _subClientService.UpdateSubClient(subClientDto);
            }
            SubClientID = subClientDto.SubClientID;
            // Cleared after SubClientID is assigned, because that assignment can itself set
            // IsDirty when the ID changes on an initialized sub-client.
            _isDirty = false;
            return subClientDto;
        }

        /// <summary>
        /// IDs are not copied, so the caller must set TaxReturnID; PARTaxReturn.Copy does this
        /// before calling Copy. Person and organisation are copied only when their flags are true.
        /// </summary>
        internal void Copy(ISubClient sourceSubClient, bool includePerson, bool includeOrganisation)
        {
            SubClientNumber = sourceSubClient.SubClientNumber;
            Relationship = sourceSubClient.Relationship;
            TypeOfEntity = sourceSubClient.TypeOfEntity;

            if(includePerson)
            {
                (Person as Person).Copy(sourceSubClient.Person);
            }

            if(includeOrganisation)
            {
                (Organisation as Organisation).Copy(sourceSubClient.Organisation);
            }
        }
        
        #endregion

    }
}
