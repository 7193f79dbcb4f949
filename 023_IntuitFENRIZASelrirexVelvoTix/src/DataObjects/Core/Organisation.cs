/*
 * Holds an organisation's fields in memory, reports edits through PropertyChanged, and converts
 * them to and from the database service's OrganisationDto. The data-layer constructor gets the
 * organisation service, and Save sends a DTO built by GetOrganisationDto to that service.
 * MapFromDto loads fields from a DTO and only then sets the initialized flag. Because of that,
 * setters mark the object dirty only for edits made after loading. Each property setter compares
 * the old and new values and calls OnPropertyChanged only when they differ. The related Contact is
 * created lazily from the same data layer.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
   public class Organisation : IOrganisation, INotifyPropertyChanged
   {
      IDataLayer _dataLayer;
      IContact _contact = null;
      IOrganisationService _organisationService;
      /// <summary>
      /// Stays false until MapFromDto finishes; while false, setters still raise PropertyChanged
      /// but leave IsDirty untouched.
      /// </summary>
      bool _isInitialized = false;
      private bool _isDirty = false;

      #region Construction

      /// <summary>
      /// Leaves the data layer and organisation service unset, so Save needs an instance built with
      /// the IDataLayer constructor.
      /// </summary>
      [ExcludeFromCodeCoverage]
      public Organisation()
      { }

      public Organisation(IDataLayer dataLayer)
      {
         _dataLayer = dataLayer;

         // The organisation service is resolved once here and reused by every Save.
         _organisationService = dataLayer.GetCoreServices().GetOrganisationService();
      }

      #endregion

      #region Internal Methods

      /// <summary>
      /// Numeric and date fields are held as strings here and converted on the way out.
      /// BusinessBeginDate is read with the yyyyMMdd pattern, and FiscalYearEnd, AccountingMethod
      /// and TypeofEntity go through ToNullableInt64. The two IDs are passed as they are.
      /// </summary>
      internal Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.OrganisationDto GetOrganisationDto()
      {
         return
            new Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.OrganisationDto()
            {
               ContactID = this.ContactID,
               BusinessBeginDate = this.BusinessBeginDate.ToNullableDateTime("yyyyMMdd"),
               CustomFilter = this.CustomFilter,
               FederalID = this.FederalID,
               FiscalYearEnd = this.FiscalYearEnd.ToNullableInt64(),
               OrganisationDBA = this.OrganisationDBA,
               OrganisationName = this.OrganisationName,
               OrganisationName2 = this.OrganisationName2,
               PrincipalActivity = this.PrincipalActivity,
               BusinessCodeNumber = this.BusinessCodeNumber,
               AccountingMethod = this.AccountingMethod.ToNullableInt64(),
               OtherAccountingMethod = this.OtherAccountingMethod,
               TypeofEntity = this.TypeofEntity.ToNullableInt64(),
               OrganisationID = this.OrganisationID
            };
      }

      /// <summary>
      /// Reverses GetOrganisationDto, using the same yyyyMMdd pattern and turning numeric values
      /// back into strings. A null DTO returns early and leaves the object uninitialized. The first
      /// call does not mark the object dirty; a later call on an already loaded object does,
      /// because the flag is then already true.
      /// </summary>
      internal void MapFromDto(Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.OrganisationDto organisationDto)
      {
         if (organisationDto == null)
            return;

         // The date is formatted with the same pattern GetOrganisationDto parses, so a load
         // followed by a save gives back the stored date.
         this.BusinessBeginDate = organisationDto.BusinessBeginDate.ToDateString("yyyyMMdd");
         this.CustomFilter = organisationDto.CustomFilter;
         this.FederalID = organisationDto.FederalID;
         this.OrganisationDBA = organisationDto.OrganisationDBA;
         this.OrganisationName = organisationDto.OrganisationName;
         this.OrganisationName2 = organisationDto.OrganisationName2;
         this.TypeofEntity = organisationDto.TypeofEntity.ToStringOrEmpty();
         this.OrganisationID = organisationDto.OrganisationID;
         this.PrincipalActivity = organisationDto.PrincipalActivity;
         this.BusinessCodeNumber = organisationDto.BusinessCodeNumber;
         this.AccountingMethod = organisationDto.AccountingMethod.ToStringOrEmpty();
         this.OtherAccountingMethod = organisationDto.OtherAccountingMethod;
         this.ContactID = organisationDto.ContactID;
         this.FiscalYearEnd = organisationDto.FiscalYearEnd.ToStringOrEmpty();
         // Set only after every assignment, so the setters called above do not count as user
         // edits.
         _isInitialized = true;
      }

      /// <summary>
      /// Persists this organisation through the organisation service and returns the DTO that was
      /// sent or created. The linked Contact is not saved here.
      /// </summary>
      internal Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.OrganisationDto Save()
      {
         Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.OrganisationDto organisationDto = GetOrganisationDto();

         // An OrganisationID of 0 marks a record that has not been stored yet; any other value
         // updates the existing row.
         if (OrganisationID == 0)
            organisationDto = _organisationService.AddOrganisation(organisationDto);
         else
            _organisationService.UpdateOrganisation(organisationDto);


         // After an add, the ID comes from the DTO returned by the service. After an update, the
         // local DTO still carries the current ID, so the value does not change.
         OrganisationID = organisationDto.OrganisationID;
         // Cleared after the ID assignment, because setting OrganisationID can itself set IsDirty
         // when the object is initialized.
         _isDirty = false;
         return organisationDto;
      }

      /// <summary>
      /// Copies the descriptive fields but not OrganisationID or ContactID, so the target keeps its
      /// own identity. The contact details go into this object's own Contact, which the getter
      /// creates if it is absent. That Contact must be the concrete Contact type, since its Copy is
      /// reached through the cast.
      /// </summary>
      internal void Copy(IOrganisation sourceOrganisation)
      {
         BusinessBeginDate = sourceOrganisation.BusinessBeginDate;
         CustomFilter = sourceOrganisation.CustomFilter;
         FederalID = sourceOrganisation.FederalID;
         OrganisationDBA = sourceOrganisation.OrganisationDBA;
         OrganisationName = sourceOrganisation.OrganisationName;
         OrganisationName2 = sourceOrganisation.OrganisationName2;
         TypeofEntity = sourceOrganisation.TypeofEntity;
         PrincipalActivity = sourceOrganisation.PrincipalActivity;
         BusinessCodeNumber = sourceOrganisation.BusinessCodeNumber;
         AccountingMethod = sourceOrganisation.AccountingMethod;
         OtherAccountingMethod = sourceOrganisation.OtherAccountingMethod;
         FiscalYearEnd = sourceOrganisation.FiscalYearEnd;
         (this.Contact as Contact).Copy(sourceOrganisation.Contact);
      }

      #endregion

      #region Private Methods

      /// <summary>
      /// Only the property name reaches the event. Dirty marking depends solely on whether
      /// MapFromDto has completed.
      /// </summary>
      private void OnPropertyChanged(string propertyName, object before, object after)
      {
         if (_isInitialized)
            IsDirty = true;
         PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
      }
      #endregion

      #region Properties

      /// <summary>
      /// Public to read but set only inside the assembly. Save resets it to false, and setters set
      /// it to true after initialization.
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

      private long _organisationID;
      /// <summary>
      /// The setter compares numerically, so assigning the same ID again raises no event and does
      /// not mark the object dirty.
      /// </summary>
      public long OrganisationID
      {
         get
         {
            return _organisationID;
         }
         set
         {
            if (_organisationID != value)
            {
               var before = this.OrganisationID;
               _organisationID = value;
               var after = this.OrganisationID;
               this.OnPropertyChanged("OrganisationID", before, after);
            }
         }
      }

      private string _organisationName;
      public string OrganisationName
      {
         get
         {
            return _organisationName;
         }
         set
         {
            // The comparison is ordinal, so a change of case such as "abc" to "ABC" counts as an
            // edit. A change between null and an empty string also counts. This applies to every
            // string property below.
            if (!string.Equals(_organisationName, value, StringComparison.Ordinal))
            {
               var before = this.OrganisationName;
               _organisationName = value;
               var after = this.OrganisationName;
               this.OnPropertyChanged("OrganisationName", before, after);
            }
         }
      }

      private string _organisationName2;
      public string OrganisationName2
      {
         get
         {
            return _organisationName2;
         }
         set
         {
            if (!string.Equals(_organisationName2, value, StringComparison.Ordinal))
            {
               var before = this.OrganisationName2;
               _organisationName2 = value;
               var after = this.OrganisationName2;
               this.OnPropertyChanged("OrganisationName2", before, after);
            }
         }
      }

      private string _organisationDBA;
      public string OrganisationDBA
      {
         get
         {
            return _organisationDBA;
         }
         set
         {
            if (!string.Equals(_organisationDBA, value, StringComparison.Ordinal))
            {
               var before = this.OrganisationDBA;
               _organisationDBA = value;
               var after = this.OrganisationDBA;
               this.OnPropertyChanged("OrganisationDBA", before, after);
            }
         }
      }

      private string _typeofEntity;
      public string TypeofEntity
      {
         get
         {
            return _typeofEntity;
         }
         set
         {
            if (!string.Equals(_typeofEntity, value, StringComparison.Ordinal))
            {
               var before = this.TypeofEntity;
               _typeofEntity = value;
               var after = this.TypeofEntity;
               this.OnPropertyChanged("TypeofEntity", before, after);
            }
         }
      }

      private string _federalID;
      public string FederalID
      {
         get
         {
            return _federalID;
         }
         set
         {
            if (!string.Equals(_federalID, value, StringComparison.Ordinal))
            {
               var before = this.FederalID;
               _federalID = value;
               var after = this.FederalID;
               this.OnPropertyChanged("FederalID", before, after);
            }
         }
      }

      /// <summary>
      /// Held as text and converted to a nullable number only when a DTO is built.
      /// </summary>
      private string _fiscalYearEnd;
      public string FiscalYearEnd
      {
         get
         {
            return _fiscalYearEnd;
         }
         set
         {
            if (!string.Equals(_fiscalYearEnd, value, StringComparison.Ordinal))
            {
               var before = this.FiscalYearEnd;
               _fiscalYearEnd = value;
               var after = this.FiscalYearEnd;
               this.OnPropertyChanged("FiscalYearEnd", before, after);
            }
         }
      }

      /// <summary>
      /// Expected in yyyyMMdd form, the pattern used by both GetOrganisationDto and MapFromDto.
      /// </summary>
      private string _businessBeginDate;
      public string BusinessBeginDate
      {
         get
         {
            return _businessBeginDate;
         }
         set
         {
            if (!string.Equals(_businessBeginDate, value, StringComparison.Ordinal))
            {
               var before = this.BusinessBeginDate;
               _businessBeginDate = value;
               var after = this.BusinessBeginDate;
               this.OnPropertyChanged("BusinessBeginDate", before, after);
            }
         }
      }

      private string _customFilter;
      public string CustomFilter
      {
         get
         {
            return _customFilter;
         }
         set
         {
            if (!string.Equals(_customFilter, value, StringComparison.Ordinal))
            {
               var before = this.CustomFilter;
               _customFilter = value;
               var after = this.CustomFilter;
               this.OnPropertyChanged("CustomFilter", before, after);
            }
         }
      }

      private string _principalActivity;
      public string PrincipalActivity
      {
         get
         {
            return _principalActivity;
         }
         set
         {
            if (!string.Equals(_principalActivity, value, StringComparison.Ordinal))
            {
               var before = this.PrincipalActivity;
               _principalActivity = value;
               var after = this.PrincipalActivity;
               this.OnPropertyChanged("PrincipalActivity", before, after);
            }
         }
      }

      private string _businessCodeNumber;
      public string BusinessCodeNumber
      {
         get
         {
            return _businessCodeNumber;
         }
         set
         {
            if (!string.Equals(_businessCodeNumber, value, StringComparison.Ordinal))
            {
               var before = this.BusinessCodeNumber;
               _businessCodeNumber = value;
               var after = this.BusinessCodeNumber;
               this.OnPropertyChanged("BusinessCodeNumber", before, after);
            }
         }
      }

      /// <summary>
      /// Stored as text here and sent to the DTO as a number through ToNullableInt64, like
      /// TypeofEntity and FiscalYearEnd.
      /// </summary>
      private string _accountingMethod;
      public string AccountingMethod
      {
         get
         {
            return _accountingMethod;
         }
         set
         {
            if (!string.Equals(_accountingMethod, value, StringComparison.Ordinal))
            {
               var before = this.AccountingMethod;
               _accountingMethod = value;
               var after = this.AccountingMethod;
               this.OnPropertyChanged("AccountingMethod", before, after);
            }
         }
      }

      private string _otherAccountingMethod;
      public string OtherAccountingMethod
      {
         get
         {
            return _otherAccountingMethod;
         }
         set
         {
            if (!string.Equals(_otherAccountingMethod, value, StringComparison.Ordinal))
            {
               var before = this.OtherAccountingMethod;
               _otherAccountingMethod = value;
               var after = this.OtherAccountingMethod;
               this.OnPropertyChanged("OtherAccountingMethod", before, after);
            }
         }
      }

      private long? _contactID;
      public long? ContactID
      {
         get
         {
            return _contactID;
         }
         set
         {
            // Lifted nullable comparison: null to 5 counts as a change, while null to null or 5 to
            // 5 does not.
            if (this.ContactID != value)
            {
               var before = this.ContactID;
               _contactID = value;
               var after = this.ContactID;
               this.OnPropertyChanged("ContactID", before, after);
            }
         }
      }

      /// <summary>
      /// Setting this property raises no PropertyChanged event and does not touch IsDirty or
      /// ContactID. The contact and ContactID are kept in step by callers.
      /// </summary>
      public IContact Contact
      {
         get
         {
            // The first read builds a new Contact from the stored data layer, so reading the
            // property always yields an object after that first read.
            if (_contact == null)
               _contact = new Contact(_dataLayer);

            return _contact;
         }
         set
         {
            _contact = value;
         }
      }

      #endregion

      #region INotifyPropertyChanged
      /// <summary>
      /// Raised by OnPropertyChanged for every value-changing setter, including the ones MapFromDto
      /// calls while loading.
      /// </summary>
      public event PropertyChangedEventHandler PropertyChanged;

      #endregion

   }
}
