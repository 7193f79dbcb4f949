/*
 * Keeps one tax return in memory as string header properties plus keyed collections for form
 * copies, amounts, tax-law values, statuses, return-status entries, sub-clients and federal EF
 * extras, and converts them to and from TaxReturnDto. MapFromTaxReturnDto or
 * MapCompleteTaxReturnFromTaxReturnDto fill it by replacing the collections. GetFieldValue and
 * SetFieldValue route string identifiers by field type to the matching store, and changes set
 * per-category dirty flags. SaveTaxReturn sends only flagged categories to their services and then
 * clears the flags, while Add writes everything for a new return. Status values and access codes
 * reach their services immediately.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.UtilityMethods;
using log4net;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    /// <summary>
    /// VelvoTix Object representing Tax Return.
    /// </summary>
    public abstract class TaxReturn : ITaxReturn, INotifyPropertyChanged
    {
        private static readonly ILog _logger = LogManager.GetLogger(typeof(TaxReturn));
        /// <summary>
        /// Static, so one lock object is shared by every TaxReturn and subclass instance in the
        /// process: a save or add on one return waits for any other. SetReturnStatus takes the same
        /// lock while Add already holds it, which works because a Monitor lock can be re-entered by
        /// the thread that owns it.
        /// </summary>
        protected static readonly object _lockObject = new object();

        #region Dirty(Modified) field properties variables

        /// <summary>
        /// Turns on dirty tracking in OnPropertyChanged. It is set only at the end of
        /// InitializeTaxReturn and MapFromTaxReturnDto, so property assignments made while a return
        /// is first being built or loaded do not mark the header dirty.
        /// </summary>
        private bool _isInitialized;
        /// <summary>
        /// Set by any header property change after initialisation and by SetFederalEFOthersData; it
        /// drives the UpdateTaxReturn call in SaveTaxReturn, which carries both the header and the
        /// serialised federal EF extras.
        /// </summary>
        private bool _isTaxReturnDirty;
        /// <summary>
        /// These per-category flags are set by SetFieldValue (tax data, tax law, form status),
        /// SetStatusData and SetReturnStatus. Each one makes SaveTaxReturn resend the whole
        /// matching collection, not just the changed key, and all are cleared together only after
        /// every save step has finished.
        /// </summary>
        private bool _isTaxDataDirty;
        private bool _isTaxLawDirty;
        private bool _isFormApplStatusDirty;
        private bool _isReturnStatusDirty;

        #endregion Dirty property variables

        #region Field Property variables

        /// <summary>
        /// Backing field for ClientNumber; whenever the setter has run it holds the trimmed value.
        /// </summary>
        private string _clientNumber;

        #endregion

        #region Service variables

        // taxReturn service
        private readonly IDataLayer _dataLayer;
        /// <summary>
        /// Every service is resolved once in the data-layer constructor and never reassigned; they
        /// stay null on an instance built with the parameterless constructor, so any call that
        /// reaches a service needs the other constructor.
        /// </summary>
        private readonly ITaxReturnService _taxReturnService;
        private readonly IPPRAccessCodeService _pprAccessCodeService;
        private readonly ITaxLawService _taxLawService;
        private readonly ITaxDataService _taxDataService;
        private readonly IFormApplStatusService _formApplStatusService;
        private readonly IStatusService _statusService;
        private readonly ISubClientService _subClientService;
        private readonly IReturnStatusTransactionService _returnStatusTransactionService;

        #endregion Service variables

        #region Instance variables

        /// <summary>
        /// Created lazily by the AppExpData property or directly by
        /// MapCompleteTaxReturnFromTaxReturnDto. It holds its own copy of TaxReturnID, so it has to
        /// be re-stamped whenever the return's ID changes.
        /// </summary>
        private IAppExpData _appExpData;

        #endregion

        #region Multilanguage variables

        /// <summary>
        /// Raw stored date; the DateProformad getter hides it unless IsProformadClient holds a
        /// non-empty value other than "0".
        /// </summary>
        private string _dateProformad;

        #endregion Multilanguage variables

        #region Constructors

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Called by every header setter after its backing field has changed. Once the return is
        /// initialised it marks the header dirty even when before and after end up equal; handlers
        /// receive only the property name, not the before and after values.
        /// </summary>
        protected void OnPropertyChanged(string propertyName, object before, object after)
        {
            if (_isInitialized)
                _isTaxReturnDirty = true;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Pulls every service from the data layer's core-services container up front. moduleID is
        /// used only to pick the tax-return service and is not stored in ModuleID, which is filled
        /// later from the DTO or by Copy.
        /// </summary>
        public TaxReturn(IDataLayer dataLayer, int moduleID)
        {
            _dataLayer = dataLayer;
            var coreServices = _dataLayer.GetCoreServices();
            _taxReturnService = coreServices.GetTaxReturnService(moduleID);
            _pprAccessCodeService = coreServices.GetPPRAccessCodeService();
            _taxLawService = coreServices.GetTaxLawService();
            _taxDataService = coreServices.GetTaxDataService();
            _formApplStatusService = coreServices.GetFormApplStatusService();
            _statusService = coreServices.GetStatusService();
            _subClientService = coreServices.GetSubClientService();
            _returnStatusTransactionService = coreServices.GetReturnStatusTransactionService();
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public TaxReturn()
        {
        }

        #endregion

        #region Instance Methods

        /// <summary>
        /// Get method for return version data
        /// </summary>
        public IAppExpData AppExpData
        {
            // Creates the object on first access with the data layer and the TaxReturnID current
            // at that moment. Later changes to TaxReturnID are not pushed into it, which is why
            // MapFromTaxReturnDto and Copy assign AppExpData.TaxReturnID explicitly after setting
            // the ID.
            get
            {
                if (_appExpData == null)
                {
                    _appExpData = new AppExpData(_dataLayer);
                    _appExpData.TaxReturnID = TaxReturnID;
                }
                return _appExpData;
            }
        }
        #endregion

        #region Load/Save/Copy Methods

        /// <summary>
        /// Save TaxReturn data
        /// </summary>
        public abstract void Save();

        /// <summary>
        /// Add new Subclient
        /// </summary>
        /// <returns></returns>
        public abstract ISubClient AddSubClient(int subClientNumber);

        /// <summary>
        /// Add sub client in memory.
        /// </summary>
        /// <param name="dependentNumber">The dependent number.</param>
        public abstract void AddSubClientInMemory(int dependentNumber);

        /// <summary>
        /// data dictionary for subclients (client dependents)
        /// </summary>
        public Dictionary<long, SubClient> SubClients { get; private set; }

        /// <summary>
        /// data dictionary for return status (client alert data)
        /// </summary>
        public Dictionary<int, IReturnStatus> ReturnStatus { get; private set; }

        /// <summary>
        /// data dictionary (list) for Form Appl Status transactions by TaxReturnId
        /// </summary>
        public Dictionary<string, string> FormApplStatus { get; private set; }

        /// <summary>
        /// data dictionary (list) for Tax Data transactions by TaxReturnId
        /// </summary>
        public Dictionary<string, double> TaxData { get; private set; }

        /// <summary>
        /// data dictionary (list) for Tax Law Data transactions by TaxReturnId
        /// </summary>
        public Dictionary<string, string> TaxLawData { get; private set; }

        /// <summary>
        /// data dictionary (list) for Status Data transactions by TaxReturnId
        /// </summary>
        public Dictionary<string, IStatus> StatusData { get; private set; }

        /// <summary>
        /// Federal EF Others data dictionary
        /// </summary>
        public Dictionary<string, string> FederalEFOthersDict { get; private set; }

        /// <summary>
        /// REP Access codes list corresponding to the tax return
        /// </summary>
        public List<PPRAccessCodeTransactionDto> PPRAccessCodeData { get; private set; }

        #endregion

        #region Private Methods

        /// <summary>
        /// Takes the second dot-separated segment as the status name. For "X.Filed.Date" the key is
        /// "Filed" and, since the identifier contains "Date", the stored StatusDate text is
        /// returned; without "Date" the StatusValue comes back as text. A missing status yields
        /// null. StatusData must already exist.
        /// </summary>
        private string GetStatusFromIdentifier(string identifier)
        {
            string returnValue = null;
            var identifierStrArr = identifier.Split('.');
            var statusName = identifierStrArr[1];
            StatusData.TryGetValue(statusName, out var status);
            // The "Date" test is a case-sensitive substring match on the whole identifier, so a
            // status name that itself contains "Date" also selects the date.
            if (identifier.Contains("Date"))
                returnValue = status?.StatusDate;
            else
                returnValue = status?.StatusValue.ToString();

            return returnValue;
        }

        /// <summary>
        /// Only value identifiers are written; a "Date" identifier is ignored because the date
        /// comes back from the status service inside SetStatus. The value goes through ToInt32 and
        /// is sent to the service straight away, so status changes are never held for
        /// SaveTaxReturn.
        /// </summary>
        private void SetStatusFromIdentifier(string identifier, string statusValue)
        {
            if (!identifier.Contains("Date"))
            {
                var identifierStrArr = identifier.Split('.');
                var statusName = identifierStrArr[1];
                SetStatus(statusName, statusValue.ToInt32());
            }

        }

        /// <summary>
        /// Gets the status data from identifier.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <returns></returns>
        private string GetStatusData(string identifier)
        {
            // Returns empty text, not null, when the collection is absent or the entry is missing,
            // unlike the status and federal EF lookups.
            if (ReturnStatus == null)
                return string.Empty;

            // The third segment is the numeric return-status ID: "X.Y.12.Date" selects entry 12
            // and returns its update date, while "X.Y.12" returns its initials.
            var identifierStrArr = identifier.Split('.');
            var returnStatusID = identifierStrArr[2].ToInt32();

            ReturnStatus.TryGetValue(returnStatusID, out var returnStatus);
            if (returnStatus == null)
                return string.Empty;

            return identifier.Contains("Date") ? returnStatus.ReturnStatusUpdateDate : returnStatus.ReturnStatusInitals;
        }

        /// <summary>
        /// Gets the Federal EF Others data from identifier.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <returns></returns>
        private string GetFederalEFOthersData(string identifier)
        {
            // A read on a return whose dictionary is null creates an empty one, so afterwards
            // SetFederalEFOthersData accepts writes. The lookup key is the second segment and a
            // missing key returns null.
            if (FederalEFOthersDict == null)
            {
                FederalEFOthersDict = new Dictionary<string, string>();
            }
            var identifierStrArr = identifier.Split('.');
            var federalEFOthersFieldIdentifier = identifierStrArr[1];
            FederalEFOthersDict.TryGetValue(federalEFOthersFieldIdentifier, out var value);

            return value;
        }

        /// <summary>
        /// Sets the status data from identifier.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        private void SetStatusData(string identifier, string value)
        {
            // Writes are dropped silently while ReturnStatus has not been created (before
            // InitializeTaxReturn or a load).
            if (ReturnStatus == null)
                return;

            var identifierStrArr = identifier.Split('.');
            var returnID = identifierStrArr[2].ToInt32();

            // A missing ID gets a fresh entry keyed and stamped with that ID, so a date or
            // initials can be recorded before the other half exists.
            if (!ReturnStatus.ContainsKey(returnID))
            {
                var newReturnStatus = new ReturnStatus
                {
                    ReturnStatusID = returnID
                };

                ReturnStatus.Add(returnID, newReturnStatus);
            }

            // The equality checks keep an unchanged value from setting the flag. Clearing both the
            // date and the initials to empty makes SaveReturnStatusData send that entry for
            // deletion instead of an update.
            if (identifier.Contains("Date"))
            {
                if (ReturnStatus[returnID].ReturnStatusUpdateDate == value)
                    return;

                ReturnStatus[returnID].ReturnStatusUpdateDate = value;
            }
            else
            {
                if (ReturnStatus[returnID].ReturnStatusInitals == value)
                    return;

                ReturnStatus[returnID].ReturnStatusInitals = value;
            }
            _isReturnStatusDirty = true;
        }

        /// <summary>
        /// Sets the Federal EF Others data from identifier.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        private void SetFederalEFOthersData(string identifier, string value)
        {
            // Unlike the getter, the setter does nothing while the dictionary is null.
            if (FederalEFOthersDict == null)
            {
                return;
            }
            var identifierStrArr = identifier.Split('.');
            var federalEFOthersFieldIdentifier = identifierStrArr[1];

            // The value "0" means "absent". Trace: key missing and "1" gives an add; key holding
            // "1" and value "0" gives a removal; key missing and "0" falls into the else branch,
            // where TryGetValue fails and the method returns, so nothing changes and no flag is
            // set.
            if (!FederalEFOthersDict.ContainsKey(federalEFOthersFieldIdentifier) && !value.Equals("0"))
            {
                FederalEFOthersDict.Add(federalEFOthersFieldIdentifier, value);
            }
            else
            {
                if (!FederalEFOthersDict.TryGetValue(federalEFOthersFieldIdentifier, out var currentValue) || currentValue == value)
                    return;

                if (value.Equals("0"))
                {
                    FederalEFOthersDict.Remove(federalEFOthersFieldIdentifier);
                }
                else
                {
                    FederalEFOthersDict[federalEFOthersFieldIdentifier] = value;
                }
            }
            // The extras travel inside the header as JSON built by GetFederalEFOthersDto, so they
            // share the header's dirty flag rather than having one of their own.
            _isTaxReturnDirty = true;
        }

        /// <summary>
        /// Gets the sub client identifier.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <param name="subClient">The sub client.</param>
        private void GetSubClientIdentifier(ref string identifier, out SubClient subClient)
        {
            // The first run of digits anywhere in the identifier is taken as the sub-client
            // number, so no other digits may come before it. For "SubClient(3).Name" the number is
            // 3 and the identifier becomes "Name"; an unknown number leaves subClient null.
            var clientNumberAsNum = Regex.Match(identifier, @"\d+").Value.ToInt32();
            SubClients.TryGetValue(clientNumberAsNum, out subClient);

            // strip subclient number
            identifier = Regex.Replace(identifier, @"SubClient\(\d+\)\.", string.Empty);
        }
        #endregion

        #region Interface Methods

        /// <summary>
        ///  Gets the field value.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <returns></returns>
        public string GetFieldValue(string identifier)
        {
            // Missing keys are reported differently per category: form status and tax data give
            // "0"; tax law, status, sub-client and federal EF give null; return status gives empty
            // text; a field type with no case here returns the initial empty text.
            string result = string.Empty;
            // Utilities.GetFieldType decides the category from the identifier; every branch then
            // reads from the in-memory stores only, without calling a service.
            FieldType fieldType = Utilities.GetFieldType(identifier);

            switch (fieldType)
            {
                case FieldType.FormAppl:
                    // TryGetValue writes null into result on a miss before the conditional
                    // replaces it with "0".
                    result = FormApplStatus.TryGetValue(identifier, out result) ? result : "0";
                    break;
                case FieldType.TaxData:
                    // Amounts are stored as double and formatted by ToString with the current
                    // culture, so the decimal separator of the returned text depends on the
                    // thread's culture.
                    result = TaxData.TryGetValue(identifier, out var val) ? val.ToString() : "0";
                    break;
                case FieldType.TaxLaw:
                    // On a miss TryGetValue assigns the default, leaving result null.
                    TaxLawData.TryGetValue(identifier, out result);
                    break;
                case FieldType.Status:
                    result = GetStatusFromIdentifier(identifier);
                    break;
                case FieldType.SubClient:
                    // The identifier is rewritten in place to the bare property name before the
                    // sub-client is asked for it; a null sub-client gives a null result.
                    GetSubClientIdentifier(ref identifier, out SubClient subClient);

                    result = subClient?.GetPropertyValue(identifier);
                    break;
                case FieldType.ReturnStatus:
                    result = GetStatusData(identifier);
                    break;
                case FieldType.FederalEFOthers:
                    result = GetFederalEFOthersData(identifier);
                    break;
                case FieldType.Generic:
                    // To fetching the value in relation with same class.
                    result = this.GetPropertyValue(identifier);
                    break;
            }

            return result;
        }

        /// <summary>
        /// Sets the field value.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <param name="value">The value.</param>
        public void SetFieldValue(string identifier, string value)
        {
            // Each branch compares with the current value first and returns without touching any
            // flag when nothing changes. Only the form, tax-data and tax-law branches set their
            // own flags here; status values go straight to the service, and sub-client changes set
            // no flag in this class.
            string currentFieldValue = string.Empty;
            FieldType fieldType = Utilities.GetFieldType(identifier);
            switch (fieldType)
            {
                case FieldType.FormAppl:
                    FormApplStatus.TryGetValue(identifier, out currentFieldValue);
                    if (currentFieldValue == value)
                        return;
                    // A "0" for a form with no entry counts as no change, so a zero copy count is
                    // not recorded for forms that were never set.
                    if (value.Equals("0") && string.IsNullOrEmpty(currentFieldValue))
                        return;
                    FormApplStatus[identifier] = value;
                    _isFormApplStatusDirty = true;
                    break;
                case FieldType.TaxData:
                    // A missing key reads as 0.0, so a value that converts to 0 for an absent
                    // amount adds nothing. The comparison is an exact double comparison.
                    TaxData.TryGetValue(identifier, out var val);
                    if (val == value.ToDouble())
                        return;
                    TaxData[identifier] = value.ToDouble();
                    _isTaxDataDirty = true;
                    break;
                case FieldType.TaxLaw:
                    // Tax-law writes are accepted only while the static CanSaveTaxLawData switch
                    // is on; otherwise they are dropped without any signal.
                    if (!CanSaveTaxLawData)
                        return;
                    TaxLawData.TryGetValue(identifier, out currentFieldValue);
                    if (currentFieldValue == value)
                        return;
                    TaxLawData[identifier] = value;
                    _isTaxLawDirty = true;
                    break;
                case FieldType.SubClient:
                    // A sub-client must exist for the number in the identifier; the value is
                    // handed to that sub-client's own property and no dirty flag is set here.
                    GetSubClientIdentifier(ref identifier, out SubClient subClient);

                    // set the property value
                    currentFieldValue = subClient.GetPropertyValue(identifier);
                    if (currentFieldValue == value)
                        return;
                    subClient.SetPropertyValue(identifier, value);
                    break;
                case FieldType.Status:
                    SetStatusFromIdentifier(identifier, value);
                    break;
                case FieldType.ReturnStatus:
                    SetStatusData(identifier, value);
                    break;
                case FieldType.FederalEFOthers:
                    SetFederalEFOthersData(identifier, value);
                    break;
                case FieldType.Generic:
                    // Generic identifiers name a property of this object itself, read and written
                    // through the GetPropertyValue and SetPropertyValue extensions.
                    currentFieldValue = this.GetPropertyValue(identifier);
                    if (currentFieldValue == value)
                        return;
                    this.SetPropertyValue(identifier, value);
                    break;
            }
        }
        #endregion

        /// <summary>
        /// Static, so one switch governs every return in the process; it starts off, and while off
        /// SetFieldValue ignores every tax-law write.
        /// </summary>
        internal static bool CanSaveTaxLawData { get; set; } = false;

        #region Multilanguage properties

        #endregion Multilanguage properties

        #region IDataObject properties implementation

        private Guid _taxReturnID;

        public Guid TaxReturnID
        {
            get => _taxReturnID;

            // Guid equality stops a repeat assignment, so reloading the same ID does not mark the
            // header dirty.
            set
            {
                TaxReturn taxReturn = this;
                if (_taxReturnID == value)
                {
                    return;
                }
                var before = taxReturn.TaxReturnID;
                _taxReturnID = value;
                var after = taxReturn.TaxReturnID;
                taxReturn.OnPropertyChanged("TaxReturnID", before, after);
            }
        }

        private long? _moduleID;

        public string ClientNumber
        {
            get => _clientNumber;
            // The comparison runs on the untrimmed value, so assigning " 42 " while "42" is stored
            // still calls OnPropertyChanged with equal before and after values and, once
            // initialised, marks the header dirty.
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_clientNumber, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.ClientNumber;
                _clientNumber = value.Trim();
                var after = taxReturn.ClientNumber;
                taxReturn.OnPropertyChanged("ClientNumber", before, after);
            }
        }

        public long? ModuleID
        {
            get => _moduleID;
            set
            {
                TaxReturn taxReturn = this;
                // Nullable.Equals treats two nulls as equal and otherwise compares the values, so
                // only a real change raises the event.
                if (Nullable.Equals(ModuleID, value))
                {
                    return;
                }
                var before = taxReturn.ModuleID;
                _moduleID = value;
                var after = taxReturn.ModuleID;
                taxReturn.OnPropertyChanged("ModuleID", before, after);
            }
        }

        private string _isMultiStateReturn;

        public string IsMultiStateReturn
        {
            get => _isMultiStateReturn;
            // Like every string header property that follows, the setter compares ordinally (case
            // matters, so "true" and "True" differ), stores the value as given and raises
            // PropertyChanged. Flag properties hold the text produced by ToBooleanString on load.
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isMultiStateReturn, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsMultiStateReturn;
                _isMultiStateReturn = value;
                var after = taxReturn.IsMultiStateReturn;
                taxReturn.OnPropertyChanged("IsMultiStateReturn", before, after);
            }
        }

        private string _isMustItemize;

        public string IsMustItemize
        {
            get => _isMustItemize;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isMustItemize, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsMustItemize;
                _isMustItemize = value;
                var after = taxReturn.IsMustItemize;
                taxReturn.OnPropertyChanged("IsMustItemize", before, after);
            }
        }

        private string _firmNumber;

        /// <summary>
        /// Held as text like PreparedBy, EfileReturn and NumberOfSubClients: load fills it with
        /// ToStringOrEmpty and GetTaxReturnDto turns it back with ToNullableInt64.
        /// </summary>
        public string FirmNumber
        {
            get => _firmNumber;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_firmNumber, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.FirmNumber;
                _firmNumber = value;
                var after = taxReturn.FirmNumber;
                taxReturn.OnPropertyChanged("FirmNumber", before, after);
            }
        }

        private string _preparedBy;

        public string PreparedBy
        {
            get => _preparedBy;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_preparedBy, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.PreparedBy;
                _preparedBy = value;
                var after = taxReturn.PreparedBy;
                taxReturn.OnPropertyChanged("PreparedBy", before, after);
            }
        }

        private string _efileReturn;

        public string EfileReturn
        {
            get => _efileReturn;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_efileReturn, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.EfileReturn;
                _efileReturn = value;
                var after = taxReturn.EfileReturn;
                taxReturn.OnPropertyChanged("EfileReturn", before, after);
            }
        }

        private string _stateReturn;

        public string StateReturn
        {
            get => _stateReturn;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_stateReturn, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.StateReturn;
                _stateReturn = value;
                var after = taxReturn.StateReturn;
                taxReturn.OnPropertyChanged("StateReturn", before, after);
            }
        }

        private string _numberOfSubClients;

        /// <summary>
        /// Stored separately from the SubClients dictionary; neither DeleteSubClient nor
        /// RenumberSubClients updates it.
        /// </summary>
        public string NumberOfSubClients
        {
            get => _numberOfSubClients;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_numberOfSubClients, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.NumberOfSubClients;
                _numberOfSubClients = value;
                var after = taxReturn.NumberOfSubClients;
                taxReturn.OnPropertyChanged("NumberOfSubClients", before, after);
            }
        }

        private string _primaryEFStateAbbrev;

        public string PrimaryEFStateAbbrev
        {
            get => _primaryEFStateAbbrev;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_primaryEFStateAbbrev, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.PrimaryEFStateAbbrev;
                _primaryEFStateAbbrev = value;
                var after = taxReturn.PrimaryEFStateAbbrev;
                taxReturn.OnPropertyChanged("PrimaryEFStateAbbrev", before, after);
            }
        }

        private string _federalProgramVersion;

        public string FederalProgramVersion
        {
            get => _federalProgramVersion;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_federalProgramVersion, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.FederalProgramVersion;
                _federalProgramVersion = value;
                var after = taxReturn.FederalProgramVersion;
                taxReturn.OnPropertyChanged("FederalProgramVersion", before, after);
            }
        }

        private string _residentState;

        public string ResidentState
        {
            get => _residentState;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_residentState, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.ResidentState;
                _residentState = value;
                var after = taxReturn.ResidentState;
                taxReturn.OnPropertyChanged("ResidentState", before, after);
            }
        }

        private string _isFullYearResident;

        public string IsFullYearResident
        {
            get => _isFullYearResident;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isFullYearResident, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsFullYearResident;
                _isFullYearResident = value;
                var after = taxReturn.IsFullYearResident;
                taxReturn.OnPropertyChanged("IsFullYearResident", before, after);
            }
        }

        private string _dueDateOfReturn;

        /// <summary>
        /// Load fills it with ToShortDateString, so its text follows the current culture's short
        /// date format.
        /// </summary>
        public string DueDateOfReturn
        {
            get => _dueDateOfReturn;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_dueDateOfReturn, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.DueDateOfReturn;
                _dueDateOfReturn = value;
                var after = taxReturn.DueDateOfReturn;
                taxReturn.OnPropertyChanged("DueDateOfReturn", before, after);
            }
        }

        private string _processingDate;

        /// <summary>
        /// Load fills it using the "MM/dd/yyyy" pattern.
        /// </summary>
        public string ProcessingDate
        {
            get => _processingDate;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_processingDate, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.ProcessingDate;
                _processingDate = value;
                var after = taxReturn.ProcessingDate;
                taxReturn.OnPropertyChanged("ProcessingDate", before, after);
            }
        }

        private string _preparer;

        public string Preparer
        {
            get => _preparer;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_preparer, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.Preparer;
                _preparer = value;
                var after = taxReturn.Preparer;
                taxReturn.OnPropertyChanged("Preparer", before, after);
            }
        }

        private string _staffPreparer;

        public string StaffPreparer
        {
            get => _staffPreparer;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_staffPreparer, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.StaffPreparer;
                _staffPreparer = value;
                var after = taxReturn.StaffPreparer;
                taxReturn.OnPropertyChanged("StaffPreparer", before, after);
            }
        }

        private string _reviewer;

        public string Reviewer
        {
            get => _reviewer;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_reviewer, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.Reviewer;
                _reviewer = value;
                var after = taxReturn.Reviewer;
                taxReturn.OnPropertyChanged("Reviewer", before, after);
            }
        }

        private string _federalDueDate;

        /// <summary>
        /// Load fills it using the "yyyyMMdd" pattern, as it does for LockedDate and CompletedDate.
        /// </summary>
        public string FederalDueDate
        {
            get => _federalDueDate;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_federalDueDate, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.FederalDueDate;
                _federalDueDate = value;
                var after = taxReturn.FederalDueDate;
                taxReturn.OnPropertyChanged("FederalDueDate", before, after);
            }
        }

        private string _multiStateInventory;

        public string MultiStateInventory
        {
            get => _multiStateInventory;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_multiStateInventory, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.MultiStateInventory;
                _multiStateInventory = value;
                var after = taxReturn.MultiStateInventory;
                taxReturn.OnPropertyChanged("MultiStateInventory", before, after);
            }
        }

        private string _efileStateInventory;

        public string EfileStateInventory
        {
            get => _efileStateInventory;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_efileStateInventory, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.EfileStateInventory;
                _efileStateInventory = value;
                var after = taxReturn.EfileStateInventory;
                taxReturn.OnPropertyChanged("EfileStateInventory", before, after);
            }
        }

        private string _timeSpent;

        public string TimeSpent
        {
            get => _timeSpent;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_timeSpent, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.TimeSpent;
                _timeSpent = value;
                var after = taxReturn.TimeSpent;
                taxReturn.OnPropertyChanged("TimeSpent", before, after);
            }
        }

        private string _isEasyAcctImport;

        public string IsEasyAcctImport
        {
            get => _isEasyAcctImport;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isEasyAcctImport, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsEasyAcctImport;
                _isEasyAcctImport = value;
                var after = taxReturn.IsEasyAcctImport;
                taxReturn.OnPropertyChanged("IsEasyAcctImport", before, after);
            }
        }

        private string _lockedDate;

        public string LockedDate
        {
            get => _lockedDate;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_lockedDate, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.LockedDate;
                _lockedDate = value;
                var after = taxReturn.LockedDate;
                taxReturn.OnPropertyChanged("LockedDate", before, after);
            }
        }

        private string _isLockedReturn;

        public string IsLockedReturn
        {
            get => _isLockedReturn;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isLockedReturn, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsLockedReturn;
                _isLockedReturn = value;
                var after = taxReturn.IsLockedReturn;
                taxReturn.OnPropertyChanged("IsLockedReturn", before, after);
            }
        }

        private string _isQBClientImported;

        public string IsQBClientImported
        {
            get => _isQBClientImported;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isQBClientImported, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsQBClientImported;
                _isQBClientImported = value;
                var after = taxReturn.IsQBClientImported;
                taxReturn.OnPropertyChanged("IsQBClientImported", before, after);
            }
        }

        private string _isQBInvoiceExport;

        public string IsQBInvoiceExport
        {
            get => _isQBInvoiceExport;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isQBInvoiceExport, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsQBInvoiceExport;
                _isQBInvoiceExport = value;
                var after = taxReturn.IsQBInvoiceExport;
                taxReturn.OnPropertyChanged("IsQBInvoiceExport", before, after);
            }
        }

        public string DateProformad
        {
            // The date is visible only while IsProformadClient holds a non-empty value other than
            // "0". Otherwise the getter returns empty text even though _dateProformad may still
            // hold a date, which reappears as soon as the flag is set.
            get => (!string.IsNullOrEmpty(IsProformadClient) && IsProformadClient != "0") ? _dateProformad : string.Empty;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_dateProformad, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.DateProformad;
                // This first event is raised before the field changes, so its before and after
                // values are equal; it still marks the header dirty once initialised.
                taxReturn.OnPropertyChanged("DateProformad", before, taxReturn.DateProformad);
                // Null or empty clears the date, and only the first event above is raised.
                if (string.IsNullOrEmpty(value))
                    _dateProformad = string.Empty;
                else
                {
                    // Text that DateTime.TryParse cannot read under the current culture is
                    // replaced by today's short date, so "abc" stores the current date instead of
                    // being rejected; readable text is stored as given, not reformatted.
                    _dateProformad = DateTime.TryParse(value, out _) ? value : DateTime.Now.ToShortDateString();
                    var after = taxReturn.DateProformad;
                    taxReturn.OnPropertyChanged("DateProformad", before, after);
                }
            }
        }

        private string _isProformadClient;

        public string IsProformadClient
        {
            get => _isProformadClient;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isProformadClient, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsProformadClient;
                // DateProformad is captured before and after the change because its getter depends
                // on this flag: switching from "0" to "1" can make a hidden date appear, and that
                // is reported as a DateProformad event before the flag's own event.
                var before2 = taxReturn.DateProformad;
                _isProformadClient = value;
                var after2 = taxReturn.DateProformad;
                taxReturn.OnPropertyChanged("DateProformad", before2, after2);
                var after = taxReturn.IsProformadClient;
                taxReturn.OnPropertyChanged("IsProformadClient", before, after);
            }
        }

        private string _isConsolidated;

        public string IsConsolidated
        {
            get => _isConsolidated;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isConsolidated, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsConsolidated;
                _isConsolidated = value;
                var after = taxReturn.IsConsolidated;
                taxReturn.OnPropertyChanged("IsConsolidated", before, after);
            }
        }

        private string _currentStatusDate;

        public string CurrentStatusDate
        {
            get => _currentStatusDate;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_currentStatusDate, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.CurrentStatusDate;
                _currentStatusDate = value;
                var after = taxReturn.CurrentStatusDate;
                taxReturn.OnPropertyChanged("CurrentStatusDate", before, after);
            }
        }

        private string _currentStatusInitials;

        public string CurrentStatusInitials
        {
            get => _currentStatusInitials;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_currentStatusInitials, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.CurrentStatusInitials;
                _currentStatusInitials = value;
                var after = taxReturn.CurrentStatusInitials;
                taxReturn.OnPropertyChanged("CurrentStatusInitials", before, after);
            }
        }

        private string _returnStatusTID;

        public string ReturnStatusTID
        {
            // Text form of a return-status ID; when a new return is added, SetDefaultReturnStatus
            // turns it into a ReturnStatus entry keyed by its integer value.
            get => _returnStatusTID;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_returnStatusTID, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.ReturnStatusTID;
                _returnStatusTID = value;
                var after = taxReturn.ReturnStatusTID;
                taxReturn.OnPropertyChanged("ReturnStatusTID", before, after);
            }
        }

        private string _isCompleted;

        public string IsCompleted
        {
            get => _isCompleted;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isCompleted, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsCompleted;
                _isCompleted = value;
                var after = taxReturn.IsCompleted;
                taxReturn.OnPropertyChanged("IsCompleted", before, after);
            }
        }

        private string _completedDate;

        public string CompletedDate
        {
            get => _completedDate;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_completedDate, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.CompletedDate;
                _completedDate = value;
                var after = taxReturn.CompletedDate;
                taxReturn.OnPropertyChanged("CompletedDate", before, after);
            }
        }

        private string _isUpdatedByCalc;

        public string IsUpdatedByCalc
        {
            get => _isUpdatedByCalc;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isUpdatedByCalc, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsUpdatedByCalc;
                _isUpdatedByCalc = value;
                var after = taxReturn.IsUpdatedByCalc;
                taxReturn.OnPropertyChanged("IsUpdatedByCalc", before, after);
            }
        }

        private string _calcCRCData;

        public string CalcCRCData
        {
            get => _calcCRCData;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_calcCRCData, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.CalcCRCData;
                _calcCRCData = value;
                var after = taxReturn.CalcCRCData;
                taxReturn.OnPropertyChanged("CalcCRCData", before, after);
            }
        }

        private string _crossYearTaxReturnID;

        public string CrossYearTaxReturnID
        {
            // Kept as text; Copy with a new ID sets it to the new Guid's string, so both IDs match
            // on the copy.
            get => _crossYearTaxReturnID;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_crossYearTaxReturnID, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.CrossYearTaxReturnID;
                _crossYearTaxReturnID = value;
                var after = taxReturn.CrossYearTaxReturnID;
                taxReturn.OnPropertyChanged("CrossYearTaxReturnID", before, after);
            }
        }

        private string _isFederalEFOther1Selected;

        public string IsFederalEFOther1Selected
        {
            get => _isFederalEFOther1Selected;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isFederalEFOther1Selected, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsFederalEFOther1Selected;
                _isFederalEFOther1Selected = value;
                var after = taxReturn.IsFederalEFOther1Selected;
                taxReturn.OnPropertyChanged("IsFederalEFOther1Selected", before, after);
            }
        }

        private string _isFederalEFOther2Selected;

        public string IsFederalEFOther2Selected
        {
            get => _isFederalEFOther2Selected;
            set
            {
                TaxReturn taxReturn = this;
                if (string.Equals(_isFederalEFOther2Selected, value, System.StringComparison.Ordinal))
                {
                    return;
                }
                var before = taxReturn.IsFederalEFOther2Selected;
                _isFederalEFOther2Selected = value;
                var after = taxReturn.IsFederalEFOther2Selected;
                taxReturn.OnPropertyChanged("IsFederalEFOther2Selected", before, after);
            }
        }

        #endregion

        #region ITaxReturn Methods

        /// <summary>
        /// Prepares an empty return: every collection, SubClients included, is created, and only
        /// then is dirty tracking turned on. Header properties set after this call mark the header
        /// dirty.
        /// </summary>
        internal virtual void InitializeTaxReturn()
        {
            ReturnStatus = new Dictionary<int, IReturnStatus>();
            SubClients = new Dictionary<long, SubClient>();
            StatusData = new Dictionary<string, IStatus>();
            TaxLawData = new Dictionary<string, string>();
            TaxData = new Dictionary<string, double>();
            FormApplStatus = new Dictionary<string, string>();
            PPRAccessCodeData = new List<PPRAccessCodeTransactionDto>();
            FederalEFOthersDict = new Dictionary<string, string>();
            _isInitialized = true;
        }

        /// <summary>
        /// Set TaxReturn
        /// </summary>
        /// <param name="taxReturnDto"></param>
        internal virtual void MapFromTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            // Header properties are mapped first so TaxReturnID is known before AppExpData is
            // stamped with it and filled from the DTO.
            MapTaxReturnFromTaxReturnDto(this, taxReturnDto);
            AppExpData.TaxReturnID = TaxReturnID;
            ((AppExpData)AppExpData).MapFromDto(taxReturnDto.AppExpData);

            // Each collection is replaced rather than cleared, so references handed out earlier
            // keep the old contents.
            ReturnStatus = new Dictionary<int, IReturnStatus>();
            MapReturnStatusFromTaxReturnDto(taxReturnDto, ReturnStatus);

            SubClients = new Dictionary<long, SubClient>();
            MapSubClientsFromTaxReturnDto(taxReturnDto, SubClients);

            StatusData = new Dictionary<string, IStatus>();
            MapStatusDataFromStatusDto(taxReturnDto, StatusData);

            TaxLawData = new Dictionary<string, string>();
            MapTaxLawDataFromTaxReturnDto(taxReturnDto, TaxLawData);

            TaxData = new Dictionary<string, double>();
            MapTaxDataFromTaxReturnDto(taxReturnDto, TaxData);

            FormApplStatus = new Dictionary<string, string>();
            MapFormApplDataFromTaxReturnDto(taxReturnDto, FormApplStatus);

            // The access-code list is the DTO's own list, not a copy; SavePPRAccessCodeData later
            // stamps TaxReturnID into those same objects.
            PPRAccessCodeData = taxReturnDto.PPRAccessCodeTransactions;
            // Set last so the setters run during mapping do not mark a freshly loaded return
            // dirty; on a second load of an already initialised return, changed values do mark it.
            _isInitialized = true;
        }

        /// <summary>
        /// Copies the DTO header into the given instance through its public setters, converting
        /// flags with ToBooleanString, numbers with ToStringOrEmpty and dates with explicit
        /// patterns. DateProformad is assigned before IsProformadClient, so the date is stored
        /// while the flag is still unset and becomes visible when the flag is set a line later.
        /// </summary>
        public void MapTaxReturnFromTaxReturnDto(TaxReturn taxReturn, TaxReturnDto taxReturnDto)
        {
            // A null module becomes 0 rather than staying null, so the (int)ModuleID casts in the
            // save methods have a value to convert.
            taxReturn.ModuleID = taxReturnDto.ModuleID ?? 0;
            taxReturn.ClientNumber = taxReturnDto.ClientNumber;
            taxReturn.TaxReturnID = taxReturnDto.TaxReturnID;
            taxReturn.CrossYearTaxReturnID = taxReturnDto.CrossYearTaxReturnID;
            taxReturn.IsMultiStateReturn = taxReturnDto.IsMultiStateReturn.ToBooleanString();
            taxReturn.IsMustItemize = taxReturnDto.IsMustItemize.ToBooleanString();
            taxReturn.FirmNumber = taxReturnDto.FirmNumber.ToStringOrEmpty();
            taxReturn.PreparedBy = taxReturnDto.PreparedBy.ToStringOrEmpty();
            taxReturn.EfileReturn = taxReturnDto.EfileReturn.ToStringOrEmpty();
            taxReturn.StateReturn = taxReturnDto.StateReturn;
            taxReturn.NumberOfSubClients = taxReturnDto.NumberOfSubClients.ToStringOrEmpty();
            taxReturn.PrimaryEFStateAbbrev = taxReturnDto.PrimaryEFStateAbbrev;
            taxReturn.FederalProgramVersion = taxReturnDto.FederalProgramVersion;
            taxReturn.ResidentState = taxReturnDto.ResidentState;
            taxReturn.IsFullYearResident = taxReturnDto.IsFullYearResident.ToBooleanString();
            taxReturn.DueDateOfReturn = taxReturnDto.DueDateOfReturn.ToShortDateString();
            taxReturn.ProcessingDate = taxReturnDto.ProcessingDate.ToDateString("MM/dd/yyyy");
            taxReturn.FederalDueDate = taxReturnDto.FederalDueDate.ToDateString("yyyyMMdd");
            taxReturn.Preparer = taxReturnDto.Preparer;
            taxReturn.StaffPreparer = taxReturnDto.StaffPreparer;
            taxReturn.Reviewer = taxReturnDto.Reviewer;
            taxReturn.MultiStateInventory = taxReturnDto.MultiStateInventory;
            taxReturn.EfileStateInventory = taxReturnDto.EfileStateInventory;
            taxReturn.TimeSpent = taxReturnDto.TimeSpent;
            taxReturn.IsEasyAcctImport = taxReturnDto.IsEasyAcctImport.ToBooleanString();
            taxReturn.LockedDate = taxReturnDto.LockedDate.ToDateString("yyyyMMdd");
            taxReturn.IsLockedReturn = taxReturnDto.IsLockedReturn.ToBooleanString();
            taxReturn.IsQBClientImported = taxReturnDto.IsQBClientImported.ToBooleanString();
            taxReturn.IsQBInvoiceExport = taxReturnDto.IsQBInvoiceExport.ToBooleanString();
            taxReturn.DateProformad = taxReturnDto.DateProformad.ToDateString("MM/dd/yyyy");
            taxReturn.IsProformadClient = taxReturnDto.IsProformadClient.ToBooleanString();
            taxReturn.IsConsolidated = taxReturnDto.IsConsolidated.ToBooleanString();
            taxReturn.CurrentStatusDate = taxReturnDto.CurrentStatusDate.ToShortDateString();
            taxReturn.CurrentStatusInitials = taxReturnDto.CurrentStatusInitials;
            taxReturn.ReturnStatusTID = taxReturnDto.ReturnStatusTID.ToStringOrEmpty();
            taxReturn.IsCompleted = taxReturnDto.IsCompleted.ToBooleanString();
            taxReturn.CompletedDate = taxReturnDto.CompletedDate.ToDateString("yyyyMMdd");
            taxReturn.IsUpdatedByCalc = taxReturnDto.IsUpdatedByCalc.ToBooleanString();
            taxReturn.CalcCRCData = taxReturnDto.CalcCRCData;
            taxReturn.IsFederalEFOther1Selected = taxReturnDto.IsFederalEFOther1Selected.ToBooleanString();
            taxReturn.IsFederalEFOther2Selected = taxReturnDto.IsFederalEFOther2Selected.ToBooleanString();
            // Federal EF extras are mapped last and replace FederalEFOthersDict outright.
            MapFederalEFOthersFromTaxReturnDto(taxReturn, taxReturnDto);
        }

        /// <summary>
        /// Converts Federal EF Others string into a dictionary.
        /// </summary>
        /// <param name="taxReturn">The tax return.</param>
        /// <param name="taxReturnDto">The tax return dto.</param>
        private static void MapFederalEFOthersFromTaxReturnDto(TaxReturn taxReturn, TaxReturnDto taxReturnDto)
        {
            // Null or empty text yields an empty dictionary; otherwise the text is read as one
            // JSON object, so {"A":"1"} gives the single entry A → "1". Malformed JSON throws from
            // JsonConvert, and the JSON text null produces a null dictionary, after which
            // SetFederalEFOthersData ignores writes until GetFederalEFOthersData recreates it.
            if (taxReturnDto.FederalEFOthers == null || taxReturnDto.FederalEFOthers == string.Empty)
            {
                taxReturn.FederalEFOthersDict = new Dictionary<string, string>();

            }
            else
            {
                taxReturn.FederalEFOthersDict = JsonConvert.DeserializeObject<Dictionary<string, string>>(taxReturnDto.FederalEFOthers);
            }
        }

        /// <summary>
        /// Set TaxReturn
        /// </summary>
        /// <param name="taxReturnDto"></param>
        internal virtual void MapCompleteTaxReturnFromTaxReturnDto(TaxReturnDto taxReturnDto, bool includeDataLayer = true)
        {
            // Replaces the header, AppExpData and the tax-law, form, tax-data, status and
            // return-status collections; SubClients and PPRAccessCodeData are left as they were,
            // and _isInitialized is not changed, so dirty tracking stays in whatever state it had.
            MapTaxReturnFromTaxReturnDto(this, taxReturnDto);
            // With includeDataLayer false the AppExpData object is built without a data layer, so
            // it has none to save through.
            _appExpData = includeDataLayer ? new AppExpData(_dataLayer) : new AppExpData();
            ((AppExpData)_appExpData).MapFromDto(taxReturnDto.AppExpData);

            TaxLawData = new Dictionary<string, string>();
            MapTaxLawDataFromTaxReturnDto(taxReturnDto, TaxLawData);

            FormApplStatus = new Dictionary<string, string>();
            MapFormApplDataFromTaxReturnDto(taxReturnDto, FormApplStatus);

            TaxData = new Dictionary<string, double>();
            MapTaxDataFromTaxReturnDto(taxReturnDto, TaxData);

            StatusData = new Dictionary<string, IStatus>();
            MapStatusDataFromStatusDto(taxReturnDto, StatusData);

            ReturnStatus = new Dictionary<int, IReturnStatus>();
            MapReturnStatusFromTaxReturnDto(taxReturnDto, ReturnStatus);
        }

        private void MapTaxLawDataFromTaxReturnDto(TaxReturnDto taxReturnDto, Dictionary<string, string> taxLawData)
        {
            if (taxReturnDto.TaxLawTransactions == null || taxReturnDto.TaxLawTransactions.Count == 0)
            {
                return;
            }

            foreach (TaxLawTransactionDto taxLawTransactionDto in taxReturnDto.TaxLawTransactions)
            {
                string displayVal = string.Empty;
                // Check-mark fields store the IsImpacted flag as boolean text, every other field
                // stores Amount as text. On save the same text is passed to both ToNullableDouble
                // and ToNullableBoolean, so both kinds share one string store.
                if (taxLawTransactionDto.ShowCheckMark.HasValue && taxLawTransactionDto.ShowCheckMark.Value)
                {
                    displayVal = taxLawTransactionDto.IsImpacted.ToBooleanString();
                }
                else
                {
                    displayVal = taxLawTransactionDto.Amount.ToString();
                }
                // Indexer assignment: a repeated FieldIdentifier keeps the last transaction.
                taxLawData[taxLawTransactionDto.FieldIdentifier] = displayVal;
            }
        }

        private void MapFormApplDataFromTaxReturnDto(TaxReturnDto taxReturnDto, Dictionary<string, string> formApplStatusData)
        {
            if (taxReturnDto.FormApplTransactions == null || taxReturnDto.FormApplTransactions.Count == 0)
            {
                return;
            }

            foreach (FormApplTransactionDto formApplTransactionDto in taxReturnDto.FormApplTransactions)
            {
                if (formApplTransactionDto.Copies != null)
                {
                    // Add rather than the indexer, so a repeated FieldIdentifier throws
                    // ArgumentException. Entries with null Copies are skipped and later read back
                    // as "0" by GetFieldValue.
                    formApplStatusData.Add(formApplTransactionDto.FieldIdentifier, formApplTransactionDto.Copies.ToString());
                }
            }
        }

        private void MapTaxDataFromTaxReturnDto(TaxReturnDto taxReturnDto, Dictionary<string, double> taxData)
        {
            if (taxReturnDto.TaxDataTransactions == null || taxReturnDto.TaxDataTransactions.Count == 0)
            {
                return;
            }

            foreach (TaxDataTransactionDto taxDataTransactionDto in taxReturnDto.TaxDataTransactions)
            {
                if (taxDataTransactionDto.Amount != null)
                {
                    // Same rules as the form loop: a repeated FieldIdentifier throws
                    // ArgumentException, and a null Amount is skipped, reading back as "0".
                    taxData.Add(taxDataTransactionDto.FieldIdentifier, taxDataTransactionDto.Amount.Value);
                }
            }
        }

        private void MapStatusDataFromStatusDto(TaxReturnDto taxReturnDto, Dictionary<string, IStatus> statusData)
        {
            if (taxReturnDto.StatusTransactions == null || taxReturnDto.StatusTransactions.Count == 0)
            {
                return;
            }

            foreach (StatusTransactionDto statusTransactionDto in taxReturnDto.StatusTransactions)
            {
                // Status dates are kept as "MM/dd/yyyy" text; a repeated StatusName keeps the last
                // transaction.
                IStatus statustransaction = new Status
                {
                    StatusDate = statusTransactionDto.StatusDate.ToDateString("MM/dd/yyyy"),
                    StatusText = statusTransactionDto.StatusText,
                    StatusValue = statusTransactionDto.StatusValue
                };
                statusData[statusTransactionDto.StatusName] = statustransaction;
            }
        }

        private void MapReturnStatusFromTaxReturnDto(TaxReturnDto taxReturnDto, Dictionary<int, IReturnStatus> returnStatus)
        {
            if (taxReturnDto.ReturnStatusTransactions == null || taxReturnDto.ReturnStatusTransactions.Count == 0)
            {
                return;
            }
            // Keyed by ReturnStatusID converted to int; a repeated ID keeps the last transaction.
            foreach (ReturnStatusTransactionDto returnStatusTransactionDto in taxReturnDto.ReturnStatusTransactions)
                returnStatus[returnStatusTransactionDto.ReturnStatusID.ToInt32()] = MapReturnStatusDtoToReturnStatus(returnStatusTransactionDto);
        }

        private void MapSubClientsFromTaxReturnDto(TaxReturnDto taxReturnDto, Dictionary<long, SubClient> subClients)
        {
            if (taxReturnDto.SubClients == null || taxReturnDto.SubClients.Count == 0)
            {
                return;
            }

            foreach (SubClientDto subClientDto in taxReturnDto.SubClients)
            {
                // Each sub-client gets the data layer. Person and Organisation are filled only
                // when present in the DTO, and an organisation's contact is mapped along with it.
                var subClient = new SubClient(_dataLayer);
                subClient.MapFromDto(subClientDto);

                if (subClientDto.Person != null)
                    ((Person)subClient.Person).MapFromDto(subClientDto.Person);

                if (subClientDto.Organisation != null)
                {
                    ((Organisation)subClient.Organisation).MapFromDto(subClientDto.Organisation);
                    ((Contact)subClient.Organisation.Contact).MapFromDto(subClientDto.Organisation.Contact);
                }
                // Keyed by SubClientNumber, the same number GetSubClientIdentifier parses out of
                // identifiers; a repeated number keeps the last sub-client.
                subClients[subClientDto.SubClientNumber] = subClient;
            }
        }

        /// <summary>
        /// Writes the header back into a caller-owned DTO, converting text fields to nullable
        /// numbers, booleans and dates; a null DTO is ignored. Only header fields and the federal
        /// EF JSON are filled, not the transaction lists.
        /// </summary>
        internal void GetTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            if (taxReturnDto == null)
            {
                return;
            }

            taxReturnDto.ClientNumber = ClientNumber;
            taxReturnDto.CompletedDate = CompletedDate.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.CrossYearTaxReturnID = CrossYearTaxReturnID;
            taxReturnDto.ReturnStatusTID = ReturnStatusTID.ToNullableInt64();
            taxReturnDto.CurrentStatusDate = CurrentStatusDate.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.CurrentStatusInitials = CurrentStatusInitials;
            // Read through the getter, so a date hidden by an empty or "0" IsProformadClient goes
            // out as the conversion of empty text.
            taxReturnDto.DateProformad = DateProformad.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.DueDateOfReturn = DueDateOfReturn.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.ProcessingDate = ProcessingDate.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.FederalDueDate = FederalDueDate.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.FirmNumber = FirmNumber.ToNullableInt64();
            taxReturnDto.IsCompleted = IsCompleted.ToNullableBoolean();
            taxReturnDto.IsConsolidated = IsConsolidated.ToNullableBoolean();
            taxReturnDto.IsEasyAcctImport = IsEasyAcctImport.ToNullableBoolean();
            taxReturnDto.EfileReturn = EfileReturn.ToNullableInt64();
            taxReturnDto.IsFullYearResident = IsFullYearResident.ToNullableBoolean();
            taxReturnDto.IsLockedReturn = IsLockedReturn.ToNullableBoolean();
            taxReturnDto.IsMultiStateReturn = IsMultiStateReturn.ToNullableBoolean();
            taxReturnDto.IsMustItemize = IsMustItemize.ToNullableBoolean();
            taxReturnDto.IsProformadClient = IsProformadClient.ToNullableBoolean();
            taxReturnDto.IsQBClientImported = IsQBClientImported.ToNullableBoolean();
            taxReturnDto.IsQBInvoiceExport = IsQBInvoiceExport.ToNullableBoolean();
            taxReturnDto.LockedDate = LockedDate.ToNullableDateTime("yyyyMMdd");
            taxReturnDto.ModuleID = ModuleID;
            taxReturnDto.NumberOfSubClients = NumberOfSubClients.ToNullableInt64();
            taxReturnDto.PrimaryEFStateAbbrev = PrimaryEFStateAbbrev;
            taxReturnDto.FederalProgramVersion = FederalProgramVersion;
            taxReturnDto.PreparedBy = PreparedBy.ToNullableInt64();
            taxReturnDto.Preparer = Preparer;
            taxReturnDto.ResidentState = ResidentState;
            taxReturnDto.Reviewer = Reviewer;
            taxReturnDto.MultiStateInventory = MultiStateInventory;
            taxReturnDto.EfileStateInventory = EfileStateInventory;
            taxReturnDto.IsUpdatedByCalc = IsUpdatedByCalc.ToNullableBoolean();
            taxReturnDto.CalcCRCData = CalcCRCData;
            taxReturnDto.StaffPreparer = StaffPreparer;
            taxReturnDto.StateReturn = StateReturn;
            taxReturnDto.TaxReturnID = TaxReturnID;
            taxReturnDto.TimeSpent = TimeSpent;
            taxReturnDto.IsFederalEFOther1Selected = IsFederalEFOther1Selected.ToNullableBoolean();
            taxReturnDto.IsFederalEFOther2Selected = IsFederalEFOther2Selected.ToNullableBoolean();
            GetFederalEFOthersDto(taxReturnDto);
        }

        /// <summary>
        /// Converts Federal EF Others dictionary into a string using serialisation.
        /// </summary>
        /// <param name="taxReturnDto">The tax return dto.</param>
        private void GetFederalEFOthersDto(TaxReturnDto taxReturnDto)
        {
            // A missing or empty dictionary becomes empty text, which
            // MapFederalEFOthersFromTaxReturnDto reads back as an empty dictionary; otherwise the
            // whole dictionary is written as one JSON object.
            if (FederalEFOthersDict == null || FederalEFOthersDict.Count == 0)
            {
                taxReturnDto.FederalEFOthers = string.Empty;
            }
            else
            {
                taxReturnDto.FederalEFOthers = JsonConvert.SerializeObject(FederalEFOthersDict);
            }
        }

        /// <summary>
        /// Builds a full snapshot: header, AppExpData and every in-memory collection except
        /// SubClients, each transaction tagged with this TaxReturnID.
        /// </summary>
        internal virtual void GetCompleteTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            GetTaxReturnDto(taxReturnDto);
            taxReturnDto.AppExpData = ((AppExpData)AppExpData).GetAppExpDataDto();
            // Each tax-law text is sent both as Amount and as IsImpacted, because the store keeps
            // check-mark flags and amounts in the same string form.
            taxReturnDto.TaxLawTransactions = TaxLawData.Select(s => new TaxLawTransactionDto()
            {
                Amount = s.Value.ToNullableDouble(),
                IsImpacted = s.Value.ToNullableBoolean(),
                FieldIdentifier = s.Key,
                TaxReturnID = TaxReturnID
            }).ToList();
            taxReturnDto.TaxDataTransactions = TaxData.Select(s => new TaxDataTransactionDto()
            {
                Amount = s.Value,
                FieldIdentifier = s.Key,
                TaxReturnID = TaxReturnID
            }).ToList();
            taxReturnDto.FormApplTransactions = FormApplStatus.Select(s => new FormApplTransactionDto()
            {
                TaxReturnID = TaxReturnID,
                Copies = s.Value.ToNullableInt64(),
                FieldIdentifier = s.Key
            }).ToList();
            taxReturnDto.StatusTransactions = StatusData.Select(s => new StatusTransactionDto()
            {
                StatusDate = s.Value.StatusDate.ToNullableDateTime("yyyyMMdd"),
                StatusText = s.Value.StatusText,
                StatusValue = s.Value.StatusValue,
                StatusName = s.Key,
                TaxReturnID = TaxReturnID
            }).ToList();
            // The dictionary key goes to ReturnStatusID and the entry's own ReturnStatusID to
            // ReturnStatusTID; every path in this class that adds an entry keys it by its own
            // ReturnStatusID, so the two match for those entries.
            taxReturnDto.ReturnStatusTransactions = ReturnStatus.Select(s => new ReturnStatusTransactionDto()
            {
                ReturnStatusID = s.Key,
                ReturnStatusInitals = s.Value.ReturnStatusInitals,
                ReturnStatusTID = s.Value.ReturnStatusID,
                ReturnStatusUpdateDate = s.Value.ReturnStatusUpdateDate.ToNullableDateTime("yyyyMMdd"),
                TaxReturnID = TaxReturnID
            }).ToList();
            // The access-code list is shared by reference with the DTO.
            taxReturnDto.PPRAccessCodeTransactions = PPRAccessCodeData;
        }

        /// <summary>
        /// Saves only what changed, in a fixed order: AppExpData by its own IsDirty, then header,
        /// tax law, tax data, form status and return status. Each step sends its whole category.
        /// The flags are cleared only after all steps finish, so if a service call throws every
        /// flag stays set and the next save sends all pending categories again. StatusData and
        /// sub-clients are not saved here.
        /// </summary>
        protected void SaveTaxReturn(TaxReturnDto taxReturnDto)
        {
            lock (_lockObject)
            {
                // TaxReturn changes
                if (((AppExpData)AppExpData).IsDirty)
                {
                    ((AppExpData)AppExpData).Save();
                }
                if (_isTaxReturnDirty)
                {
                    GetTaxReturnDto(taxReturnDto);
                    // taxReturnDto is filled only on this path; UpdateTaxReturn receives the
                    // header and the federal EF JSON built by GetTaxReturnDto.
                    _taxReturnService.UpdateTaxReturn(taxReturnDto);
                }

                // TaxLaw changes
                if (_isTaxLawDirty)
                {
                    SaveTaxLawData();
                }

                // Tax Data changes
                if (_isTaxDataDirty)
                {
                    SaveTaxData();
                }

                // Form Appl Status changes
                if (_isFormApplStatusDirty)
                {
                    SaveFormApplData();
                }

                // ReturnStatus changes
                if (_isReturnStatusDirty)
                {
                    SaveReturnStatusData();
                }

                // mark flags false
                _isTaxReturnDirty = false;
                _isTaxLawDirty = false;
                _isTaxDataDirty = false;
                _isFormApplStatusDirty = false;
                _isReturnStatusDirty = false;
            }
        }

        /// <summary>
        /// Inserts a new return: the header, with AppExpData attached to the DTO, goes through
        /// AddTaxReturn, then every category is written regardless of the dirty flags.
        /// SetDefaultReturnStatus must run before SaveReturnStatusData so the initial entry built
        /// from ReturnStatusTID is included in that write.
        /// </summary>
        internal virtual void Add(TaxReturnDto taxReturnDto)
        {
            lock (_lockObject)
            {
                Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core.AppExpDataDto appExpDataDto = ((AppExpData)AppExpData).GetAppExpDataDto();

                taxReturnDto.AppExpData = appExpDataDto;
                GetTaxReturnDto(taxReturnDto);
                _taxReturnService.AddTaxReturn(taxReturnDto);
                SaveTaxLawData();
                SaveTaxData();
                SaveFormApplData();
                SetDefaultReturnStatus();
                SaveReturnStatusData();
                SavePPRAccessCodeData();
                SaveStatusData();
            }
        }

        /// <summary>
        /// Saves the access code data.
        /// </summary>
        private void SavePPRAccessCodeData()
        {
            // Stamps every transaction with this TaxReturnID before adding them, which changes the
            // list objects shared with the DTO or with a copy source. Failures are logged and
            // rethrown as a plain Exception carrying the full original text, so callers see type
            // Exception rather than the original type.
            _logger.Debug("Starts");
            try
            {
                if (PPRAccessCodeData == null || PPRAccessCodeData.Count == 0)
                    return;

                foreach (PPRAccessCodeTransactionDto accessCodeTransactionDto in PPRAccessCodeData)
                {
                    accessCodeTransactionDto.TaxReturnID = TaxReturnID;
                }
                _pprAccessCodeService.AddPPRAccessCodeTransactions(PPRAccessCodeData);
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Save status data.
        /// </summary>
        private void SaveStatusData()
        {
            _logger.Debug("Starts");
            try
            {
                // No statuses means no call to the service.
                if (StatusData == null || StatusData.Count == 0)
                    return;

                // One insert DTO per status, with the date parsed using the "yyyyMMdd" pattern.
                // This runs only from Add; later status changes go through SetStatus.
                List<StatusTransactionDto> statustransactionDtos = new List<StatusTransactionDto>();
                foreach (var statusdata in StatusData)
                {
                    StatusTransactionDto statustransactionDto = new StatusTransactionDto
                    {
                        TaxReturnID = TaxReturnID,
                        StatusDate = statusdata.Value.StatusDate.ToNullableDateTime("yyyyMMdd"),
                        StatusName = statusdata.Key,
                        StatusValue = statusdata.Value.StatusValue.ToInt32()
                    };
                    statustransactionDtos.Add(statustransactionDto);
                }
                _statusService.AddStatusTransactions(statustransactionDtos);
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Save the Tax Law transaction data.
        /// </summary>
        private void SaveTaxLawData()
        {
            // An empty or missing dictionary sends nothing; otherwise the whole dictionary goes to
            // the service as one add-or-update batch.
            if (TaxLawData == null || TaxLawData.Count == 0)
                return;
            var taxlawTransactionDtos = TaxLawData.Select(s => new TaxLawTransactionDto()
            {
                Amount = s.Value.ToNullableDouble(),
                IsImpacted = s.Value.ToNullableBoolean(),
                FieldIdentifier = s.Key,
                TaxReturnID = TaxReturnID
            }).ToList();

            // (int)ModuleID throws InvalidOperationException when ModuleID is null; loading from a
            // DTO sets it to at least 0.
            _taxLawService.AddOrUpdateTaxLawTransactionsByTaxReturnID(TaxReturnID, (int)ModuleID, taxlawTransactionDtos);
        }

        /// <summary>
        /// Save the Tax Data transaction.
        /// </summary>
        private void SaveTaxData()
        {
            // Same batch rules as SaveTaxLawData: nothing is sent without amounts, and ModuleID
            // must hold a value for the cast.
            if (TaxData == null || TaxData.Count == 0)
                return;
            var taxDataTransactionDtos = TaxData.Select(s => new TaxDataTransactionDto()
            {
                Amount = s.Value,
                FieldIdentifier = s.Key,
                TaxReturnID = TaxReturnID
            }).ToList();

            _taxDataService.AddOrUpdateTaxDataByTaxReturnID(TaxReturnID, (int)ModuleID, taxDataTransactionDtos);
        }

        /// <summary>
        /// Save the Forms application transaction data.
        /// </summary>
        private void SaveFormApplData()
        {
            // Same batch rules: nothing is sent without entries, and each copy count goes out
            // through ToNullableInt64.
            if (FormApplStatus == null || FormApplStatus.Count == 0)
                return;
            var formApplDataTransactionDtos = FormApplStatus.Select(s => new FormApplTransactionDto()
            {
                TaxReturnID = TaxReturnID,
                Copies = s.Value.ToNullableInt64(),
                FieldIdentifier = s.Key
            }).ToList();

            _formApplStatusService.AddOrUpdateFormApplStatusByTaxReturnID(TaxReturnID, (int)ModuleID, formApplDataTransactionDtos);
        }

        /// <summary>
        /// Copies a return into this one through the public setters, so an initialised target is
        /// marked dirty. sourceTaxReturn must be a TaxReturn: the as-cast gives null otherwise and
        /// the first member access throws.
        /// </summary>
        internal virtual void Copy(ITaxReturn sourceTaxReturn, bool useNewTaxReturnID = false)
        {
            var sourceTR = sourceTaxReturn as TaxReturn;
            ModuleID = sourceTR.ModuleID;
            ClientNumber = sourceTR.ClientNumber;

            // With useNewTaxReturnID a fresh Guid becomes both TaxReturnID and
            // CrossYearTaxReturnID; otherwise both are taken from the source.
            if (useNewTaxReturnID)
            {
                var newReturnID = Guid.NewGuid();
                TaxReturnID = newReturnID;
                CrossYearTaxReturnID = newReturnID.ToString();
            }
            else
            {
                TaxReturnID = sourceTR.TaxReturnID;
                CrossYearTaxReturnID = sourceTR.CrossYearTaxReturnID;
            }
            IsMultiStateReturn = sourceTR.IsMultiStateReturn;
            IsMustItemize = sourceTR.IsMustItemize;
            FirmNumber = sourceTR.FirmNumber;
            PreparedBy = sourceTR.PreparedBy;
            EfileReturn = sourceTR.EfileReturn;
            StateReturn = sourceTR.StateReturn;
            NumberOfSubClients = sourceTR.NumberOfSubClients;
            PrimaryEFStateAbbrev = sourceTR.PrimaryEFStateAbbrev;
            FederalProgramVersion = sourceTR.FederalProgramVersion;
            ResidentState = sourceTR.ResidentState;
            IsFullYearResident = sourceTR.IsFullYearResident;
            DueDateOfReturn = sourceTR.DueDateOfReturn;
            ProcessingDate = sourceTR.ProcessingDate;
            FederalDueDate = sourceTR.FederalDueDate;
            Preparer = sourceTR.Preparer;
            StaffPreparer = sourceTR.StaffPreparer;
            Reviewer = sourceTR.Reviewer;
            MultiStateInventory = sourceTaxReturn.MultiStateInventory;
            EfileStateInventory = sourceTaxReturn.EfileStateInventory;
            TimeSpent = sourceTR.TimeSpent;
            IsEasyAcctImport = sourceTR.IsEasyAcctImport;
            LockedDate = sourceTR.LockedDate;
            IsLockedReturn = sourceTR.IsLockedReturn;
            IsQBClientImported = sourceTR.IsQBClientImported;
            IsQBInvoiceExport = sourceTR.IsQBInvoiceExport;
            // Read through the source getter, so a date hidden there by an empty or "0" flag is
            // copied as empty. It is set before IsProformadClient, matching the load order.
            DateProformad = sourceTR.DateProformad;
            IsProformadClient = sourceTR.IsProformadClient;
            IsConsolidated = sourceTR.IsConsolidated;
            CurrentStatusDate = sourceTR.CurrentStatusDate;
            CurrentStatusInitials = sourceTR.CurrentStatusInitials;
            ReturnStatusTID = sourceTR.ReturnStatusTID;
            IsCompleted = sourceTR.IsCompleted;
            CompletedDate = sourceTR.CompletedDate;
            IsUpdatedByCalc = sourceTaxReturn.IsUpdatedByCalc;
            CalcCRCData = sourceTaxReturn.CalcCRCData;
            IsFederalEFOther1Selected = sourceTaxReturn.IsFederalEFOther1Selected;
            IsFederalEFOther2Selected = sourceTaxReturn.IsFederalEFOther2Selected;

            // AppExpData is stamped with the final ID before its contents are copied, because it
            // keeps its own copy of the ID.
            AppExpData.TaxReturnID = TaxReturnID;
            ((AppExpData)AppExpData).Copy(sourceTaxReturn.AppExpData);
            // Sub-clients are not copied; the target starts with none.
            SubClients = new Dictionary<long, SubClient>();
            // The new dictionaries copy entries, not objects: ReturnStatus and StatusData values
            // are the same instances as the source's, so changing an entry's fields through one
            // return shows in the other. String and double values cannot change in place, so those
            // dictionaries are independent.
            ReturnStatus = new Dictionary<int, IReturnStatus>(sourceTR.ReturnStatus);
            TaxLawData = new Dictionary<string, string>(sourceTR.TaxLawData);
            TaxData = new Dictionary<string, double>(sourceTR.TaxData);
            FormApplStatus = new Dictionary<string, string>(sourceTR.FormApplStatus);
            StatusData = new Dictionary<string, IStatus>(sourceTR.StatusData);
            FederalEFOthersDict = new Dictionary<string, string>(sourceTR.FederalEFOthersDict);
            // The access-code list itself is shared, so SavePPRAccessCodeData on the copy rewrites
            // TaxReturnID in the source's transaction objects too.
            PPRAccessCodeData = sourceTR.PPRAccessCodeData;
        }

        /// <summary>
        /// Maps the state to an access-code ID through LookupManager and asks the service for this
        /// return's transaction; when none is stored the result is empty text. It reads from the
        /// service, not from PPRAccessCodeData.
        /// </summary>
        public string GetREPAccessCode(string state)
        {
            _logger.Debug("Starts");
            try
            {
                string accessCodeVal = string.Empty;
                PPRAccessCodeLookupDto pprAccessCodeLookupDto = LookupManager.GetPPRAccessCodeLookupDtoByState(state);
                PPRAccessCodeTransactionDto pprAccessCodeTransactionDto = _pprAccessCodeService.GetAccessCodeTransaction(pprAccessCodeLookupDto.AccessCodeID, TaxReturnID);
                if (pprAccessCodeTransactionDto != null)
                {
                    accessCodeVal = pprAccessCodeTransactionDto.AccessCode;
                }
                return accessCodeVal;
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Writes straight to the service and returns its result. PPRAccessCodeData is not updated,
        /// so the value is read back through GetREPAccessCode, which asks the service.
        /// </summary>
        public bool SaveREPAccessCode(string state, string accessCode)
        {
            _logger.Debug("Starts");
            try
            {
                PPRAccessCodeLookupDto pprAccessCodeLookupDto = LookupManager.GetPPRAccessCodeLookupDtoByState(state);
                PPRAccessCodeTransactionDto pprAccessCodeTransactionDto = new PPRAccessCodeTransactionDto
                {
                    AccessCodeID = pprAccessCodeLookupDto.AccessCodeID,
                    TaxReturnID = TaxReturnID,
                    AccessCode = accessCode
                };
                return _pprAccessCodeService.SaveAccessCodeTransaction(pprAccessCodeTransactionDto);
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Writes through immediately: the service adds or updates the status and returns the
        /// stored transaction, which is cached in StatusData under the name the service returns,
        /// with its date as "yyyyMMdd" text. If StatusData does not exist or the service returns
        /// null the cache is left as it was; no dirty flag is involved.
        /// </summary>
        public void SetStatus(string statusName, int statusValue)
        {
            _logger.Debug("Starts");
            try
            {
                var statustransactionDto = _statusService.AddOrUpdateStatus(TaxReturnID, statusName, statusValue);

                if (StatusData != null)
                {
                    if (statustransactionDto == null)
                        return;
                    var status = new Status()
                    {
                        StatusDate = statustransactionDto.StatusDate.ToDateString("yyyyMMdd"),
                        StatusText = statustransactionDto.StatusText,
                        StatusValue = statustransactionDto.StatusValue
                    };
                    StatusData[statustransactionDto.StatusName] = status;
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// StatusData must exist; a missing name returns null.
        /// </summary>
        public IStatus GetStatus(string statusName)
        {
            StatusData.TryGetValue(statusName, out var value);
            return value;
        }

        /// <summary>
        /// Save ReturnStatus data.
        /// </summary>
        private void SaveReturnStatusData()
        {
            // An entry with both date and initials empty is sent for deletion, anything else for
            // add-or-update. Example: entry 3 with initials "AB" and entry 5 with both fields
            // empty give one update for 3 and one delete for 5. Deleted entries stay in the
            // dictionary, so they are sent for deletion again on later saves of this category.
            if (ReturnStatus == null || ReturnStatus.Count == 0)
                return;

            List<ReturnStatusTransactionDto> returnStatusDtosToDelete = new List<ReturnStatusTransactionDto>();
            List<ReturnStatusTransactionDto> returnStatusDtosToUpdate = new List<ReturnStatusTransactionDto>();
            foreach (IReturnStatus returnStatus in ReturnStatus.Values)
            {
                ReturnStatusTransactionDto returnStatusTransactionDto = MapReturnStatusToReturnStatusDto(returnStatus);
                if (string.IsNullOrEmpty(returnStatus.ReturnStatusUpdateDate) && string.IsNullOrEmpty(returnStatus.ReturnStatusInitals))
                {
                    returnStatusDtosToDelete.Add(returnStatusTransactionDto);
                }
                else
                {
                    returnStatusDtosToUpdate.Add(returnStatusTransactionDto);
                }
            }
            if (returnStatusDtosToDelete.Count > 0)
            {
                _returnStatusTransactionService.DeleteReturnStatusTransactions(TaxReturnID, returnStatusDtosToDelete);
            }
            if (returnStatusDtosToUpdate.Count > 0)
            {
                _returnStatusTransactionService.AddOrUpdateReturnStatusTransactions(TaxReturnID, returnStatusDtosToUpdate);
            }
        }

        /// <summary>
        /// Turns the header's ReturnStatusTID into an entry stamped with today's short date and
        /// CurrentStatusInitials; an empty TID adds nothing. Going through SetReturnStatus replaces
        /// any entry with the same ID and sets the return-status flag.
        /// </summary>
        private void SetDefaultReturnStatus()
        {
            if (string.IsNullOrEmpty(ReturnStatusTID))
            {
                return;
            }
            IReturnStatus returnStatus = new ReturnStatus
            {
                ReturnStatusID = ReturnStatusTID.ToInt32(),
                ReturnStatusUpdateDate = DateTime.Now.ToShortDateString(),
                ReturnStatusInitals = CurrentStatusInitials
            };
            if (ReturnStatus == null)
            {
                ReturnStatus = new Dictionary<int, IReturnStatus>();
            }
            SetReturnStatus(returnStatus);
        }

        /// <summary>
        /// Inserts or replaces by the object's own ReturnStatusID and flags return statuses for the
        /// next SaveTaxReturn; null is ignored. ReturnStatus must already exist.
        /// </summary>
        public void SetReturnStatus(IReturnStatus returnStatus)
        {
            lock (_lockObject)
            {
                if (returnStatus == null)
                    return;
                ReturnStatus[returnStatus.ReturnStatusID] = returnStatus;
                _isReturnStatusDirty = true;
            }
        }

        /// <summary>
        /// Returns the stored instance itself, so edits to it change the in-memory entry without
        /// setting any dirty flag; an unknown ID gives null.
        /// </summary>
        public IReturnStatus GetReturnStatus(int returnStatusID)
        {
            if (ReturnStatus.TryGetValue(returnStatusID, out var returnStatus))
            {
                return returnStatus;
            }
            return null;
        }

        /// <summary>
        /// The ID is converted with ToInt32 and the update date is stored as text through
        /// ToShortDateString, in the current culture's short format.
        /// </summary>
        private IReturnStatus MapReturnStatusDtoToReturnStatus(ReturnStatusTransactionDto returnStatusTransactionDto)
        {
            return new ReturnStatus()
            {
                ReturnStatusID = returnStatusTransactionDto.ReturnStatusID.ToInt32(),
                ReturnStatusUpdateDate = returnStatusTransactionDto.ReturnStatusUpdateDate.ToShortDateString(),
                ReturnStatusInitals = returnStatusTransactionDto.ReturnStatusInitals
            };
        }

        /// <summary>
        /// The reverse mapping parses the date text with the "yyyyMMdd" pattern and tags the row
        /// with this TaxReturnID.
        /// </summary>
        private ReturnStatusTransactionDto MapReturnStatusToReturnStatusDto(IReturnStatus returnStatus)
        {
            return new ReturnStatusTransactionDto()
            {
                ReturnStatusID = returnStatus.ReturnStatusID,
                ReturnStatusInitals = returnStatus.ReturnStatusInitals,
                ReturnStatusUpdateDate = returnStatus.ReturnStatusUpdateDate.ToNullableDateTime("yyyyMMdd"),
                TaxReturnID = TaxReturnID
            };
        }

        /// <summary>
        /// Returns a detached entry; it reaches the collection only through SetReturnStatus.
        /// </summary>
        public IReturnStatus GetNewReturnStatus()
        {
            return new ReturnStatus();
        }

        /// <summary>
        /// mark Dependent as delete.
        /// </summary>
        /// <param name="subClientNumber">The sub client number.</param>
        public void DeleteSubClient(int subClientNumber)
        {
            // Deletes on the service first and removes the in-memory entry only after that call
            // returns. An unknown number leaves subClient null, so reading SubClientID throws and
            // the wrapped exception propagates with the dictionary untouched. Remaining numbers
            // keep their gap until RenumberSubClients runs.
            _logger.Debug("Starts");
            try
            {
                SubClients.TryGetValue(subClientNumber, out var subClient);
                _subClientService.DeleteSubClient(subClient.SubClientID);
                SubClients.Remove(subClientNumber);
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Builds a new list on each call in the dictionary's enumeration order, which Dictionary
        /// does not tie to the sub-client number; a return without SubClients gives an empty list.
        /// </summary>
        public ISubClientList GetSubClients()
        {
            SubClientList subClientList = new SubClientList();
            if (SubClients != null)
            {
                foreach (var subClient in SubClients.Values)
                {
                    subClientList.Add(subClient);
                }
            }
            return subClientList;
        }

        /// <summary>
        /// Closes gaps by sorting the current numbers ascending and assigning 1, 2, 3 in that
        /// order, updating each sub-client's SubClientNumber and rebuilding the dictionary under
        /// the new keys. Example: numbers {2, 5, 9} become 1, 2, 3, so the sub-client that was 5 is
        /// now addressed as SubClient(2). SubClients must exist, and no dirty flag is set here.
        /// </summary>
        public void RenumberSubClients()
        {
            Dictionary<long, SubClient> newSubClients = new Dictionary<long, SubClient>();
            long[] keys = SubClients.Keys.ToArray();
            Array.Sort(keys);
            var subClientNumber = 1;
            for (int i = 0; i < keys.Length; i++)
            {
                long clientID = keys[i];
                SubClients[clientID].SubClientNumber = subClientNumber;
                // The old dictionary is only read inside the loop and is swapped out after it, so
                // reassigning numbers never overwrites an entry that has not been moved yet.
                newSubClients[subClientNumber] = SubClients[clientID];
                subClientNumber++;
            }
            SubClients = newSubClients;
        }
        #endregion
    }
}
