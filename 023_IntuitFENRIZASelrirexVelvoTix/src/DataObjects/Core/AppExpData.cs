/*
 * Holds one tax return's application data as strings, raises change notifications and tracks
 * whether the data is dirty, and moves the data to and from a DTO through a data-layer service.
 * Every property setter ignores a value equal to the current one, and otherwise stores the value
 * and calls OnPropertyChanged. MapFromDto loads values and only then marks the object initialized,
 * so only changes made after the first load set IsDirty. Save looks up the record by TaxReturnID,
 * then adds it or updates it from GetAppExpDataDto, and clears the dirty flag. Copy pulls values
 * from another IAppExpData through the same setters.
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
    /// <summary>
    /// Every property is stored here as a string while the DTO uses converted types, so each
    /// crossing between the two goes through GetAppExpDataDto or MapFromDto.
    /// </summary>
    internal class AppExpData : IAppExpData, INotifyPropertyChanged
    {
        /// <summary>
        /// Only the IDataLayer constructor assigns this, and Save calls it, so Save relies on an
        /// instance built through that constructor.
        /// </summary>
        private IAppExpDataService _appExpDataService;
        /// <summary>
        /// False until MapFromDto finishes. While it is false, property changes still raise events
        /// but leave IsDirty untouched.
        /// </summary>
        private bool _isInitialized;
        private bool _isDirty;
        private Guid _taxReturnID;
        private string _analyzerVersion;
        private string _percentCompleteCounter;
        private string _doesNotesExist;
        private string _hasMissingDataTagged;
        private string _databaseReportState;
        private string _isEFErrorsDisabled;
        private string _customFilter;
        private string _isDisplayForEFiling;
        private string _isREPAccessAuthorized;
        private string _clientPassword;
        private string _eorganizerReceived;
        private string _eorganizerSent;

        /// <summary>
        /// Fetches the app-exp data service once from the data layer's core services, for later use
        /// by Save.
        /// </summary>
        public AppExpData(IDataLayer dataLayer)
        {
            _appExpDataService = dataLayer.GetCoreServices().GetAppExpDataService();
        }

        /// <summary>
        /// Leaves the service unassigned. Such an instance can hold, map and copy values, but Save
        /// calls the service.
        /// </summary>
        public AppExpData()
        {
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged with only the property name and, once initialized, marks the
        /// object dirty before subscribers are notified.
        /// </summary>
        private void OnPropertyChanged(string propertyName, object before, object after)
        {
            if (_isInitialized)
            {
                // Example: after MapFromDto, setting CustomFilter from "a" to "b" sets IsDirty to
                // true, and a later Save sets it back to false.
                IsDirty = true;
            }
            // With no handler attached, the null-conditional call does nothing, so setting a
            // property never needs a subscriber.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// The setter is internal, so outside the assembly the flag is read-only. Save resets the
        /// backing field directly, and that reset raises no event.
        /// </summary>
        public bool IsDirty
        {
            get { return _isDirty; }
            internal set { _isDirty = value; }
        }

        public Guid TaxReturnID
        {
            get { return _taxReturnID; }
            set
            {
                // An equal Guid returns early, so there is no event and no dirty mark.
                if (_taxReturnID == value) return;
                var before = TaxReturnID;
                _taxReturnID = value;
                var after = TaxReturnID;
                OnPropertyChanged("TaxReturnID", before, after);
            }
        }

        public string AnalyzerVersion
        {
            get { return _analyzerVersion; }
            set
            {
                // Static string.Equals compares ordinally and accepts nulls. Setting null over
                // null does nothing, but setting an empty string over null counts as a change and
                // raises the event.
                if (string.Equals(_analyzerVersion, value)) return;
                var before = AnalyzerVersion;
                _analyzerVersion = value;
                var after = AnalyzerVersion;
                OnPropertyChanged("AnalyzerVersion", before, after);
            }
        }

        public string PercentCompleteCounter
        {
            get { return _percentCompleteCounter; }
            set
            {
                if (string.Equals(_percentCompleteCounter, value)) return;
                var before = PercentCompleteCounter;
                _percentCompleteCounter = value;
                var after = PercentCompleteCounter;
                OnPropertyChanged("PercentCompleteCounter", before, after);
            }
        }

        public string DoesNotesExist
        {
            get { return _doesNotesExist; }
            set
            {
                if (string.Equals(_doesNotesExist, value)) return;
                var before = DoesNotesExist;
                _doesNotesExist = value;
                var after = DoesNotesExist;
                OnPropertyChanged("DoesNotesExist", before, after);
            }
        }

        public string HasMissingDataTagged
        {
            get { return _hasMissingDataTagged; }
            set
            {
                if (string.Equals(_hasMissingDataTagged, value)) return;
                var before = HasMissingDataTagged;
                _hasMissingDataTagged = value;
                var after = HasMissingDataTagged;
                OnPropertyChanged("HasMissingDataTagged", before, after);
            }
        }

        public string DatabaseReportState
        {
            get { return _databaseReportState; }
            set
            {
                if (string.Equals(_databaseReportState, value)) return;
                var before = DatabaseReportState;
                _databaseReportState = value;
                var after = DatabaseReportState;
                OnPropertyChanged("DatabaseReportState", before, after);
            }
        }

        public string IsEFErrorsDisabled
        {
            get { return _isEFErrorsDisabled; }
            set
            {
                if (string.Equals(_isEFErrorsDisabled, value)) return;
                var before = IsEFErrorsDisabled;
                _isEFErrorsDisabled = value;
                var after = IsEFErrorsDisabled;
                OnPropertyChanged("IsEFErrorsDisabled", before, after);
            }
        }

        public string CustomFilter
        {
            get { return _customFilter; }
            set
            {
                if (string.Equals(_customFilter, value)) return;
                var before = CustomFilter;
                _customFilter = value;
                var after = CustomFilter;
                OnPropertyChanged("CustomFilter", before, after);
            }
        }

        public string IsDisplayForEFiling
        {
            get { return _isDisplayForEFiling; }
            set
            {
                if (string.Equals(_isDisplayForEFiling, value)) return;
                var before = IsDisplayForEFiling;
                _isDisplayForEFiling = value;
                var after = IsDisplayForEFiling;
                OnPropertyChanged("IsDisplayForEFiling", before, after);
            }
        }

        public string IsREPAccessAuthorized
        {
            get { return _isREPAccessAuthorized; }
            set
            {
                if (string.Equals(_isREPAccessAuthorized, value)) return;
                var before = IsREPAccessAuthorized;
                _isREPAccessAuthorized = value;
                var after = IsREPAccessAuthorized;
                OnPropertyChanged("IsREPAccessAuthorized", before, after);
            }
        }

        public string ClientPassword
        {
            get { return _clientPassword; }
            set
            {
                if (string.Equals(_clientPassword, value)) return;
                var before = ClientPassword;
                _clientPassword = value;
                var after = ClientPassword;
                OnPropertyChanged("ClientPassword", before, after);
            }
        }

        public string EorganizerReceived
        {
            get { return _eorganizerReceived; }
            set
            {
                if (string.Equals(_eorganizerReceived, value)) return;
                var before = EorganizerReceived;
                _eorganizerReceived = value;
                var after = EorganizerReceived;
                OnPropertyChanged("EorganizerReceived", before, after);
            }
        }

        public string EorganizerSent
        {
            get { return _eorganizerSent; }
            set
            {
                if (string.Equals(_eorganizerSent, value)) return;
                var before = EorganizerSent;
                _eorganizerSent = value;
                var after = EorganizerSent;
                OnPropertyChanged("EorganizerSent", before, after);
            }
        }


        /// <summary>
        /// Builds a new DTO from the current values. AnalyzerVersion, EorganizerReceived,
        /// EorganizerSent and PercentCompleteCounter go through ToNullableInt64. The five flag-like
        /// strings go through ToNullableBoolean. ClientPassword, CustomFilter, DatabaseReportState
        /// and TaxReturnID are copied unchanged.
        /// </summary>
        internal AppExpDataDto GetAppExpDataDto()
        {
            return new AppExpDataDto
            {
                AnalyzerVersion = AnalyzerVersion.ToNullableInt64(),
                ClientPassword = ClientPassword,
                CustomFilter = CustomFilter,
                DatabaseReportState = DatabaseReportState,
                DoesNotesExist = DoesNotesExist.ToNullableBoolean(),
                EorganizerReceived = EorganizerReceived.ToNullableInt64(),
                EorganizerSent = EorganizerSent.ToNullableInt64(),
                HasMissingDataTagged = HasMissingDataTagged.ToNullableBoolean(),
                IsDisplayForEFiling = IsDisplayForEFiling.ToNullableBoolean(),
                IsEFErrorsDisabled = IsEFErrorsDisabled.ToNullableBoolean(),
                IsREPAccessAuthorized = IsREPAccessAuthorized.ToNullableBoolean(),
                PercentCompleteCounter = PercentCompleteCounter.ToNullableInt64(),
                TaxReturnID = TaxReturnID
            };
        }

        /// <summary>
        /// Does the reverse of GetAppExpDataDto: it turns each typed DTO value back into a string
        /// and assigns it through the setters, so subscribers are notified for each value that
        /// differs.
        /// </summary>
        internal void MapFromDto(AppExpDataDto appExpDataDto)
        {
            // A null DTO returns before _isInitialized is set, so dirty tracking stays off.
            if (appExpDataDto == null) return;

            AnalyzerVersion = appExpDataDto.AnalyzerVersion.ToStringOrEmpty();
            ClientPassword = appExpDataDto.ClientPassword;
            CustomFilter = appExpDataDto.CustomFilter;
            DatabaseReportState = appExpDataDto.DatabaseReportState;
            DoesNotesExist = appExpDataDto.DoesNotesExist.ToBooleanString();
            EorganizerReceived = appExpDataDto.EorganizerReceived.ToStringOrEmpty();
            EorganizerSent = appExpDataDto.EorganizerSent.ToStringOrEmpty();
            HasMissingDataTagged = appExpDataDto.HasMissingDataTagged.ToBooleanString();
            IsDisplayForEFiling = appExpDataDto.IsDisplayForEFiling.ToBooleanString();
            IsEFErrorsDisabled = appExpDataDto.IsEFErrorsDisabled.ToBooleanString();
            IsREPAccessAuthorized = appExpDataDto.IsREPAccessAuthorized.ToBooleanString();
            PercentCompleteCounter = appExpDataDto.PercentCompleteCounter.ToStringOrEmpty();
            TaxReturnID = appExpDataDto.TaxReturnID;
            // This is set last so the assignments above do not mark the object dirty on the first
            // load. A later call runs with the flag already true, so any differing value then sets
            // IsDirty.
            _isInitialized = true;
        }

        /// <summary>
        /// Chooses between add and update by looking up a stored record for the current
        /// TaxReturnID.
        /// </summary>
        internal AppExpDataDto Save()
        {
            AppExpDataDto appExpDataDto = _appExpDataService.GetAppExpDataByTaxReturnID(TaxReturnID);
            if (appExpDataDto == null)
            {
                //add
                appExpDataDto = GetAppExpDataDto();
                // On add, the DTO the service returns replaces the local one and becomes Save's
                // result.
                appExpDataDto = _appExpDataService.AddAppExpData(appExpDataDto);
            }
            else
            {
                // On update, the locally built DTO is passed to the service and is also what Save
                // returns.
                appExpDataDto = GetAppExpDataDto();
                _appExpDataService.UpdateAppExpData(appExpDataDto);
            }
            // Cleared after either branch by writing the field directly, so no PropertyChanged is
            // raised.
            _isDirty = false;
            return appExpDataDto;
        }

        /// <summary>
        /// Copies every property except TaxReturnID, so this object keeps its own return ID. Each
        /// assignment goes through a setter, so once this object is initialized, any differing
        /// value marks it dirty and notifies subscribers.
        /// </summary>
        internal void Copy(IAppExpData sourceAppExpData)
        {
            AnalyzerVersion = sourceAppExpData.AnalyzerVersion;
            ClientPassword = sourceAppExpData.ClientPassword;
            CustomFilter = sourceAppExpData.CustomFilter;
            DatabaseReportState = sourceAppExpData.DatabaseReportState;
            DoesNotesExist = sourceAppExpData.DoesNotesExist;
            EorganizerReceived = sourceAppExpData.EorganizerReceived;
            EorganizerSent = sourceAppExpData.EorganizerSent;
            HasMissingDataTagged = sourceAppExpData.HasMissingDataTagged;
            IsDisplayForEFiling = sourceAppExpData.IsDisplayForEFiling;
            IsEFErrorsDisabled = sourceAppExpData.IsEFErrorsDisabled;
            IsREPAccessAuthorized = sourceAppExpData.IsREPAccessAuthorized;
            PercentCompleteCounter = sourceAppExpData.PercentCompleteCounter;
        }
    }
}
