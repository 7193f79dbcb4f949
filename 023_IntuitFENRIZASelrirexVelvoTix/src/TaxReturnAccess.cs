/*
 * Loads, opens, closes, creates, copies, deletes, converts to and from JSON and queries tax
 * returns for the rest of the program. Each call turns a module character into a module ID and
 * hands the work to that module's tax return service. Loaded returns pass through two caches: a
 * per-instance concurrent dictionary of opened returns, and the process-wide default MemoryCache,
 * whose keys also carry the full data path and are lower-cased. MemoryCache entries save
 * themselves when their sliding expiration ends. Lookup tries the dictionary, then the memory
 * cache, then the database; opening moves a return from the memory cache into the dictionary, and
 * closing saves it and removes it. A static lock serializes most operations across all instances,
 * and most public methods log a failure and rethrow it as a plain Exception carrying the
 * original's full text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using log4net;
using Newtonsoft.Json;
using Intuit.FENRIZA.Selrirex.VelvoTix.UtilityMethods;
using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using System.IO;
using System.Threading.Tasks;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.Runtime.Caching;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    /// <summary>
    /// This class handles access to interact with the Tax Return Database
    /// </summary>
    public class TaxReturnAccess : ITaxReturnAccess
    {
        #region Private Fields
        /// <summary>
        /// Log instance
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(TaxReturnAccess));

        /// <summary>
        /// Handle to IDataLayer interface
        /// </summary>
        private IDataLayer _dataLayer;

        /// <summary>
        /// Handle to ICoreServices interface
        /// </summary>
        private ICoreServices _coreServices;

        /// <summary>
        /// Handle to IFormApplStatusService interface
        /// </summary>
        private IFormApplStatusService _formApplStatusService;
        /// <summary>
        /// Stores all taxreturns opened in the app
        /// </summary>
        private ConcurrentDictionary<string, ITaxReturn> _taxReturnDict;
        /// <summary>
        /// Seconds without access after which a memory cache entry expires.
        /// AddTaxReturnToMemoryCache builds the sliding expiration from it, so a cached return left
        /// untouched for 10 seconds is saved by CacheUpdateCallback and dropped.
        /// </summary>
        private const int SlidingExpirationSeonds = 10;

        /// <summary>
        /// Stores all tax returns save across selrirex sessions based on the data path.
        /// </summary>
        private static MemoryCache _memoryCache = MemoryCache.Default;

        /// <summary>
        /// Stores the curent selrirex data path
        /// </summary>
        private string _dataPath;

        /// <summary>
        /// Static, so one lock is shared by every instance in the process. Monitor locks are
        /// re-entrant, which lets OpenTaxReturn call GetTaxReturnByClientNumber while it already
        /// holds this lock.
        /// </summary>
        private static readonly object _locker = new object();
        #endregion
        #region Constructor
        /// <summary>
        /// Initializes a new instance of the TaxReturnAccess class.
        /// </summary>
        /// <param name="dataLayer">IDataLayer instance for data access</param>
        public TaxReturnAccess(IDataLayer dataLayer, IDataAccessConfiguration dataAccessConfiguration)
        {
            _dataLayer = dataLayer;
            // Made absolute so that the same database reached by "data" or ".\data" gives the same
            // memory cache key prefix.
            _dataPath = Path.GetFullPath(dataAccessConfiguration.DBLocation);
            _taxReturnDict = new ConcurrentDictionary<string, ITaxReturn>();
            _coreServices = dataLayer.GetCoreServices();
            // Comes from the core services, so it must be fetched after _coreServices is set.
            _formApplStatusService = _coreServices.GetFormApplStatusService();
            // Person.TaxYear is static, so each construction overwrites the tax year for the whole
            // process, and the most recently built instance decides it.
            Person.TaxYear = dataAccessConfiguration.TaxYear;
        }
        #endregion
        /// <summary>
        /// Saves every ITaxReturn in the process-wide memory cache, including entries added by
        /// other instances under other data paths. Entries of other types give null from the
        /// as-cast and are skipped. Reading again by key gives null for an entry removed since the
        /// enumeration began, so no save happens for it.
        /// </summary>
        public void SaveCachedTaxReturns()
        {
            foreach (var item in _memoryCache)
            {
                (_memoryCache.Get(item.Key) as ITaxReturn)?.Save();
            }
        }
        /// <summary>
        /// Retrieves a TaxReturn from the database by ClientNumber.
        /// </summary>
        /// <param name="clientNumber">Client Number of TaxReturn to Retrieve.</param>
        /// <param name="moduleChar">Selrirex Module Character</param>
        /// <returns>TaxReturn for clientNumber.</returns>
        public ITaxReturn GetTaxReturnByClientNumber(string clientNumber, string moduleChar)
        {
            // Searches three places in order: the dictionary of opened returns, then the memory
            // cache, then the database. Only a database hit is added to the memory cache. The
            // dictionary is not filled here; only OpenTaxReturn fills it. Returns null for a null,
            // empty or whitespace client number, and when the database has no return.
            _log.Debug("Starts");

            try
            {
                if (string.IsNullOrWhiteSpace(clientNumber))
                {
                    return null;
                }
                // Trimmed so that " AB1 " and "AB1" share the dictionary key "AB1.I".
                clientNumber = clientNumber.Trim();
                ITaxReturn taxReturn = null;

                // All lookups and the cache insert run under the shared lock. A second thread
                // asking for the same missing return waits, then finds it in the memory cache
                // instead of loading it again.
                lock (_locker)
                {
                    string key = GetKey(clientNumber, moduleChar);

                    if (_taxReturnDict.TryGetValue(key, out taxReturn))
                    {
                        return taxReturn;
                    }

                    taxReturn = GetTaxReturnFromMemoryCache(clientNumber, moduleChar);

                    if (taxReturn != null)
                    {
                        return taxReturn;
                    }

                    var moduleID = Utilities.GetModuleIDByName(moduleChar);
                    TaxReturnDto taxReturnDto = _coreServices.GetTaxReturnService(moduleID).GetCompleteTaxReturnByClientNumber(clientNumber, moduleID);
                    // Gives null when the service finds no DTO. It throws for any module other
                    // than Individual and Partnership, and that exception is wrapped below.
                    taxReturn = GetTaxReturn(taxReturnDto, moduleID);

                    if (taxReturn == null)
                    {
                        return null;
                    }

                    AddTaxReturnToMemoryCache(clientNumber, moduleChar, taxReturn);
                    return taxReturn;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                // The original type and stack survive only as text in the message. Callers that
                // catch specific exception types see only a plain Exception.
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Retrieves TaxReturn Objects  from the database by ClientNumbers.
        /// </summary>
        /// <param name="clientNumbers">List of Client Numbers of TaxReturns to Retrieve.</param>
        /// <param name="moduleChar">Selrirex Module Character</param>
        /// <returns>List of TaxReturns</returns>
        public ITaxReturnList GetTaxReturnsByClientNumbers(IStringList clientNumbers, string moduleChar)
        {
            _log.Debug("Starts");

            try
            {
                // Always reads the database; the dictionary and memory cache are neither consulted
                // nor filled. The objects returned are therefore separate from any opened or
                // cached instance of the same client.
                ITaxReturnList taxReturnList = new TaxReturnList();
                var moduleID = Utilities.GetModuleIDByName(moduleChar);

                List<TaxReturnDto> taxReturnDtos = _coreServices.GetTaxReturnService(moduleID).GetCompleteTaxReturnsByClientNumbers(clientNumbers as List<string>, moduleID);
                foreach (var taxReturnDto in taxReturnDtos)
                {
                    ITaxReturn taxReturn = GetTaxReturn(taxReturnDto, moduleID);
                    // DTOs that map to null are left out, so the result can be shorter than the
                    // list of client numbers.
                    if (taxReturn != null)
                    {
                        taxReturnList.Add(taxReturn);
                    }
                }

                return taxReturnList;
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Registered as the UpdateCallback in AddTaxReturnToMemoryCache. MemoryCache calls it
        /// before removing an entry, for example when its sliding expiration passes, and the entry
        /// can still be read at that point, so the return is saved before it leaves the cache. The
        /// Contains check skips the save when the key is already gone.
        /// </summary>
        private void CacheUpdateCallback(CacheEntryUpdateArguments arguments)
        {
            if (_memoryCache.Contains(arguments.Key))
            {
                (_memoryCache.Get(arguments.Key) as ITaxReturn)?.Save();
            }
        }

        private void AddTaxReturnToMemoryCache(string clientNumber, string moduleChar, ITaxReturn taxReturn)
        {
            // Set replaces any entry with the same key. Each call creates a new policy, so adding
            // a return again restarts its 10-second window.
            string key = GetMemoryCacheKey(clientNumber, moduleChar);
            var policy = new CacheItemPolicy
            {
                SlidingExpiration = new TimeSpan(0, 0, SlidingExpirationSeonds),
                UpdateCallback = new CacheEntryUpdateCallback(this.CacheUpdateCallback)
            };

            var cacheItem = new CacheItem(key, taxReturn);

            _memoryCache.Set(cacheItem, policy);
        }

        private void RemoveTaxReturnFromMemoryCache(string clientNumber, int moduleID)
        {
            // Turns the module ID back into its character so the key matches the one built from
            // the character when the entry was added. Unlike SaveAndRemoveFromMemoryCache,
            // removing here does not call Save. A missing key is a no-op.
            var moduleChar = Utilities.GetModuleCharByID(moduleID);
            var key = GetMemoryCacheKey(clientNumber, moduleChar);

            if (_memoryCache.Contains(key))
            {
                _memoryCache.Remove(key);
            }
        }

        private void RemoveTaxReturnFromMemoryCache(string clientNumber, string moduleChar)
        {
            // Same removal as the module-ID overload, keyed directly by the module character; no
            // Save is called.
            var key = GetMemoryCacheKey(clientNumber, moduleChar);

            if (_memoryCache.Contains(key))
            {
                _memoryCache.Remove(key);
            }
        }

        private void SaveAndRemoveFromMemoryCache(string clientNumber, int moduleID)
        {
            // The cached object is saved before it is removed, so CopyTaxReturn copies a client
            // whose latest cached changes have been saved first.
            var moduleChar = Utilities.GetModuleCharByID(moduleID);
            var key = GetMemoryCacheKey(clientNumber, moduleChar);

            if (_memoryCache.Contains(key))
            {
                (_memoryCache.Get(key) as ITaxReturn)?.Save();
               _memoryCache.Remove(key);
            }
        }

        /// <summary>
        /// Internal method to retrieve tax return from the cache based on client number and module char
        /// </summary>
        /// <param name="clientNumber"></param>
        /// <param name="moduleChar"></param>
        /// <returns></returns>
        private ITaxReturn GetTaxReturnFromMemoryCache(string clientNumber, string moduleChar)
        {
            // Returns null when the key is missing, when the stored value is not an ITaxReturn, or
            // when the entry expires between Contains and Get.
            string key = GetMemoryCacheKey(clientNumber, moduleChar);

            if (_memoryCache.Contains(key))
            {
                return _memoryCache.Get(key) as ITaxReturn;
            }

            return null;
        }

        /// <summary>
        /// Internal method to retrieve cache key based on client number and module char
        /// </summary>
        /// <param name="clientNumber"></param>
        /// <param name="moduleChar"></param>
        /// <returns></returns>
        private string GetMemoryCacheKey(string clientNumber, string moduleChar)
        {
            string key = GetKey(clientNumber, moduleChar);

            // Lower-cased so keys match without regard to case. For example, data path "C:\Data",
            // client "AB1" and module "I" give "c:\data|ab1.i". The path and key are joined with
            // '|', which cannot occur in a path.
            key = (_dataPath + "|" + key).ToLower();

            return key;
        }

        /// <summary>
        /// Internal method to retrieve the key used to store TaxReturn object in Dictionary
        /// </summary>
        /// <param name="clientNumber"></param>
        /// <param name="moduleChar"></param>
        /// <returns></returns>
        private string GetKey(string clientNumber, string moduleChar)
        {
            // Dictionary key, compared with case: client "AB1" and module "I" give "AB1.I", which
            // differs from "ab1.I". The memory cache key lower-cases both to the same value.
            return clientNumber + "." + moduleChar;
        }

        /// <summary>
        /// Closes a TaxReturn: Saves it to the database and removes it from memory.
        /// </summary>
        /// <param name="clientNumber">ClientNumber of TaxReturn being closed</param>
        /// <param name="moduleChar">Module Character</param>
        public void CloseTaxReturn(string clientNumber, string moduleChar)
        {
            _log.Debug("Starts");

            ITaxReturn taxReturn = null;

            // A null clientNumber throws NullReferenceException here, whereas
            // GetTaxReturnByClientNumber returns null for it. A return never opened through
            // OpenTaxReturn is not in the dictionary, so closing it returns quietly.
            clientNumber = clientNumber.Trim();
            string key = GetKey(clientNumber, moduleChar);

            if (!_taxReturnDict.TryGetValue(key, out taxReturn))
            {
                return;
            }

            lock (_locker)
            {
                // Save runs before removal, so a failing Save leaves the return in the dictionary
                // and still open.
                taxReturn.Save();

                // The first lookup ran outside the lock. If another thread removed the key in
                // between, TryRemove fails and this throws, after Save has already run.
                if (!_taxReturnDict.TryRemove(key, out taxReturn))
                {
                    throw new Exception("Failed to close the tax return");
                }
            }
        }

        /// <summary>
        /// Retrieves a TaxReturn from the database by ClientNumber.
        /// </summary>
        /// <param name="clientNumber">Client Number of TaxReturn to Retrieve.</param>
        /// <param name="moduleChar">Module Character</param>
        /// <returns></returns>
        public ITaxReturn OpenTaxReturn(string clientNumber, string moduleChar)
        {
            // Checks without the lock first for speed. It checks again under the lock, so only one
            // thread loads and adds a given key. The return is loaded through the normal cache
            // chain, then moved out of the memory cache into the dictionary. From then on it is no
            // longer saved by cache expiration, only by CloseTaxReturn.
            _log.Debug("Starts");

            ITaxReturn taxReturn = null;

            clientNumber = clientNumber.Trim();
            string key = GetKey(clientNumber, moduleChar);
            if (_taxReturnDict.TryGetValue(key, out taxReturn))
            {
                return taxReturn;
            }

            lock (_locker)
            {
                if (_taxReturnDict.TryGetValue(key, out taxReturn))
                {
                    return taxReturn;
                }

                // The lock is already held, and GetTaxReturnByClientNumber takes it again without
                // blocking because Monitor locks are re-entrant.
                taxReturn = GetTaxReturnByClientNumber(clientNumber, moduleChar);
                if (taxReturn == null)
                {
                    return null;
                }

                RemoveTaxReturnFromMemoryCache(clientNumber, moduleChar);
                // TryAdd fails only if the key is already present. The key was checked again
                // under the lock above.
                if (!_taxReturnDict.TryAdd(key, taxReturn))
                {
                    throw new Exception("Failed to open the tax return");
                }

                return taxReturn;
            }
        }

        /// <summary>
        /// Add TaxReturn
        /// </summary>
        /// <param name="defaultFields">Collection of Fields and default values.</param>
        /// <param name="moduleChar">Module Character</param>
        /// <returns></returns>
        public ITaxReturn AddTaxReturn(string clientNumber, string moduleChar, IDefaultFields defaultFields)
        {
            // Builds a new return of the module's type and gives it a fresh GUID. The GUID serves
            // as both TaxReturnID and, in text form, CrossYearTaxReturnID. Default fields are
            // applied, then Add is called with an empty DTO. The new return is put in neither the
            // dictionary nor the memory cache.
            _log.Debug("Starts");

            try
            {
                lock (_locker)
                {
                    int moduleID = Utilities.GetModuleIDByName(moduleChar);
                    TaxReturn taxReturn = GetTaxReturn(moduleID);
                    var taxReturnID = Guid.NewGuid();
                    taxReturn.ModuleID = moduleID;

                    taxReturn.TaxReturnID = taxReturnID;
                    taxReturn.CrossYearTaxReturnID = taxReturnID.ToString();
                    taxReturn.ClientNumber = clientNumber;

                    if (defaultFields != null && defaultFields.Count > 0)
                    {
                        foreach (KeyValuePair<string, string> pair in defaultFields)
                        {
                            // Default fields whose key begins "Status." are never set. The
                            // StartsWith check is case-sensitive and culture-sensitive, so
                            // "status.X" is still applied.
                            if (pair.Key.StartsWith("Status."))
                                continue;
                            taxReturn.SetFieldValue(pair.Key, pair.Value);
                        }
                    }

                    // A fresh DTO of the matching module type is handed to Add; for example,
                    // Individual gets an INDTaxReturnDto.
                    var taxReturnDto = GetTaxReturnDto(moduleID);
                    taxReturn.Add(taxReturnDto);
                    return taxReturn;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Creates an empty list of default fields
        /// </summary>
        /// <returns></returns>
        public IDefaultFields GetDefaultFields()
        {
            return new DefaultFields();
        }

        public IStringList GetStringList()
        {
            return new StringList();
        }

        public IStringDictionary DoesTaxReturnExistByClientNumberList(IStringList clientNumbers, string moduleChar)
        {
            _log.Debug("Starts");

            // The service's bool results become text through bool.ToString(). For example, {AB1:
            // true, AB2: false} gives "AB1" → "True" and "AB2" → "False". Unlike
            // DoesTaxReturnExist, this runs without the lock.
            StringDictionary clientNumbersExistDict = new StringDictionary();

            try
            {
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                Dictionary<string, bool> clientNumbersExists = taxReturnService.DoesTaxReturnExistByClientNumberList(clientNumbers as List<string>, moduleID);
                foreach (var item in clientNumbersExists)
                {
                    clientNumbersExistDict.Add(item.Key, item.Value.ToString());
                }

                return clientNumbersExistDict;
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// This method checks if a tax return exists for give ClientNumber
        /// </summary>
        /// <param name="clientNumber"></param>
        /// <param name="moduleChar"></param>
        /// <returns>true if Tax Return exists, otherwise returns false</returns>
		public bool DoesTaxReturnExist(string clientNumber, string moduleChar)
        {
            _log.Debug("Starts");

            try
            {
				var moduleID = Utilities.GetModuleIDByName(moduleChar);
				ITaxReturnService taxReturnService = _coreServices.GetTaxReturnService(moduleID);
				bool doesTaxReturnExist;
                // Only the service call is serialized; the module lookup and the service creation
                // above run without the lock.
                lock (_locker)
                {
                    doesTaxReturnExist = taxReturnService.DoesTaxReturnExist(clientNumber, moduleID);
                }
                return doesTaxReturnExist;
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }
        /// <summary>
        /// This method checks if a list of tax returns exists for the list of given TaxReturnID
        /// </summary>
        public IStringDictionary DoesTaxReturnExistUsingTaxReturnID(IStringList taxReturnIDs, string moduleChar)
        {
            _log.Debug("Starts");

            StringDictionary taxReturnIDExistDict = new StringDictionary();

            try
            {
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                Dictionary<Guid, bool> taxReturnIDsExists = taxReturnService.DoesTaxReturnExistUsingTaxReturnID(taxReturnIDs as List<string>, moduleID);
                foreach (var item in taxReturnIDsExists)
                {
                    // Each Guid key is formatted, parsed and formatted again, which gives the
                    // standard lower-case hyphenated form that Guid.ToString() produces.
                    taxReturnIDExistDict.Add(Guid.Parse(item.Key.ToString()).ToString(), item.Value.ToString());
                }

                return taxReturnIDExistDict;
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        private ITaxReturn GetTaxReturn(TaxReturnDto taxReturnDto, int moduleID)
        {
            // Returns null only for a null DTO. Otherwise it builds a new object that holds the
            // data layer and fills it with MapFromTaxReturnDto.
            if (taxReturnDto == null)
            {
                return null;
            }
            TaxReturn taxReturn = GetTaxReturn(moduleID);
            taxReturn.MapFromTaxReturnDto(taxReturnDto);

            return taxReturn;
        }

        private TaxReturn GetTaxReturn(int moduleID, bool includeDataLayer = true)
        {
            // Only Individual and Partnership produce objects; every other module, listed or not,
            // throws. With includeDataLayer false, the object is built without the data layer;
            // GetTaxReturnList asks for that form for its bulk lists.
            switch ((ModuleType)moduleID)
            {
                case ModuleType.Individual:
                    if (includeDataLayer)
                    {
                        return new INDTaxReturn(_dataLayer, moduleID);
                    }
                    else
                    {
                        return new INDTaxReturn();
                    }
                case ModuleType.Partnership:
                    if (includeDataLayer)
                    {
                        return new PARTaxReturn(_dataLayer, moduleID);
                    }
                    else
                    {
                        return new PARTaxReturn();
                    }
                case ModuleType.ExemptOrg:
                case ModuleType.Estate:
                case ModuleType.Fiduciary:
                case ModuleType.Gift:
                case ModuleType.SCorporate:
                case ModuleType.BenefitPlan:
                default:
                    throw new Exception("Error creating TaxReturn");
            }
        }

        private TaxReturnDto GetTaxReturnDto(int moduleID)
        {
            // Individual and Partnership get their own DTO types. The other listed modules,
            // including Corporate, get the base TaxReturnDto. Unlisted IDs throw.
            switch ((ModuleType)moduleID)
            {
                case ModuleType.Individual:
                    return new INDTaxReturnDto();
                case ModuleType.Partnership:
                    return new PARTaxReturnDto();
                case ModuleType.Fiduciary:
                    return new TaxReturnDto();
                case ModuleType.Corporate:
                    return new TaxReturnDto();
                case ModuleType.Estate:
                    return new TaxReturnDto();
                case ModuleType.ExemptOrg:
                    return new TaxReturnDto();
                case ModuleType.SCorporate:
                    return new TaxReturnDto();
                case ModuleType.Gift:
                    return new TaxReturnDto();
                case ModuleType.BenefitPlan:
                    return new TaxReturnDto();
                default:
                    throw new Exception("Error creating TaxReturnDto");
            }
        }

        private ITaxReturnList GetTaxReturnList(List<TaxReturnDto> taxReturnDtos, int moduleID)
        {
            // A null input gives null and an empty input gives an empty list. Parallel.For writes
            // each result to the slot matching its DTO index, so the output keeps the input order
            // whatever the thread scheduling. Because the slots are distinct, no locking is
            // needed. An exception in any iteration comes out of Parallel.For as an
            // AggregateException, which the callers then wrap.
            if (taxReturnDtos == null)
            {
                return null;
            }

            TaxReturnList taxReturnList = new TaxReturnList();
            ITaxReturn[] taxReturns = new TaxReturn[taxReturnDtos.Count];
            Parallel.For(0, taxReturnDtos.Count, index =>
            {
                // Built without the data layer and filled by MapCompleteTaxReturnFromTaxReturnDto
                // with false as its second argument.
                var taxReturn = GetTaxReturn(moduleID, false);
                taxReturn.MapCompleteTaxReturnFromTaxReturnDto(taxReturnDtos[index], false);
                taxReturns[index] = taxReturn;
            });

            taxReturnList.AddRange(taxReturns);

            return taxReturnList;

        }

        /// <summary>
        /// Retrieves a TaxReturn from the database by Module.
        /// </summary>
        /// <param name="moduleChar">Module Character</param>
        /// <returns>TaxReturn for Module.</returns>
        public ITaxReturnList GetAllTaxReturnsByModuleChar(string moduleChar, IStringList selectedFields)
        {
            _log.Debug("Starts");
            try
            {
                lock (_locker)
                {
                    // A null or empty selectedFields gives an empty dictionary, which chooses the
                    // unfiltered overload below.
                    Dictionary<FieldType, List<string>> selectedFieldTypeDict = GetSelectedFieldTypeDict(selectedFields);
                    var moduleID = Utilities.GetModuleIDByName(moduleChar);
                    ITaxReturnService taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                    List<TaxReturnDto> taxReturnDtoList = null;

                    if (selectedFieldTypeDict.Count == 0)
                    {
                        taxReturnDtoList = taxReturnService.GetAllTaxReturnsByModuleID(moduleID);
                    }
                    else
                    {
                        taxReturnDtoList = taxReturnService.GetAllTaxReturnsByModuleID(moduleID, selectedFieldTypeDict);
                    }

                    if (taxReturnDtoList == null)
                    {
                        // Thrown inside the try block, so the catch below logs it and wraps it a
                        // second time.
                        throw new Exception("Failed to Get TaxReturns.");
                    }

                    return GetTaxReturnList(taxReturnDtoList, moduleID);
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Retrieves a TaxReturn from the database by Module.
        /// </summary>
        /// <param name="moduleChar">Module Character</param>
        /// <returns>TaxReturn for Module.</returns>
        public ITaxReturnList GetSelectedTaxReturnsByModuleChar(IStringList clientNumbers, string moduleChar, IStringList selectedFields)
        {
            _log.Debug("Starts");
            try
            {
                // A null selectedFields throws at Count and is wrapped. An empty list returns null
                // rather than loading everything, unlike GetAllTaxReturnsByModuleChar.
                if (selectedFields.Count == 0)
                {
                    return null;
                }

                lock (_locker)
                {
                    Dictionary<FieldType, List<string>> selectedFieldTypeDict = GetSelectedFieldTypeDict(selectedFields);
                    var moduleID = Utilities.GetModuleIDByName(moduleChar);
                    ITaxReturnService taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                    List<TaxReturnDto> taxReturnDtoList = null;
                    List<string> clientNumberlList = new List<string>();
                    // Copied into a concrete List<string> because the service method takes one.
                    foreach (string clientNumber in clientNumbers)
                    {
                        clientNumberlList.Add(clientNumber);
                    }

                    taxReturnDtoList = taxReturnService.GetSelectedTaxReturnsByModuleID(clientNumberlList, moduleID, selectedFieldTypeDict, true);


                    if (taxReturnDtoList == null)
                    {
                        throw new Exception("Failed to Get TaxReturns.");
                    }

                    return GetTaxReturnList(taxReturnDtoList, moduleID);
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Clones a given tax return and saves it to the database.
        /// </summary>
        /// <param name="sourceTaxReturn"></param>
        /// <param name="useNewTaxReturnID"></param>
        /// <returns></returns>
        public ITaxReturn AddTaxReturnByDataModel(ITaxReturn sourceTaxReturn, bool useNewTaxReturnID)
        {
            _log.Debug("Starts");

            try
            {
                lock (_locker)
                {
                    // A null source, or any source that is not a TaxReturn, gives null here and
                    // throws.
                    TaxReturn sourceTaxReturnInternal = sourceTaxReturn as TaxReturn;
                    if (sourceTaxReturnInternal == null)
                    {
                        throw new Exception("Source TaxReturn cannot be null");
                    }

                    int moduleID = (int)sourceTaxReturnInternal.ModuleID;
                    ITaxReturnService taxReturnService = _coreServices.GetTaxReturnService(moduleID);

                    // Replaces the stored return for the source's client in three steps. The
                    // memory cache entry is dropped without saving, the database record is deleted
                    // if it exists, and then a new copy is written through Add. The dictionary of
                    // opened returns is not touched.
                    RemoveTaxReturnFromMemoryCache(sourceTaxReturn.ClientNumber, (int)sourceTaxReturnInternal.ModuleID);

                    if (taxReturnService.DoesTaxReturnExist(sourceTaxReturnInternal.ClientNumber, (int)sourceTaxReturnInternal.ModuleID))
                    {
                        taxReturnService.DeleteTaxReturnByClientNumber(sourceTaxReturnInternal.ClientNumber, (int)sourceTaxReturnInternal.ModuleID);
                    }

                    TaxReturn destTaxReturn = GetTaxReturn(moduleID);
                    // useNewTaxReturnID is passed straight to Copy, which builds the new object's
                    // contents from the source.
                    destTaxReturn.Copy(sourceTaxReturn, useNewTaxReturnID);
                    destTaxReturn.Add(GetTaxReturnDto(moduleID));

                    return destTaxReturn;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Deletes tax return from the datastore based on client number.
        /// </summary>
        /// <param name="clientNumber">Client Number</param>
        /// <param name="moduleChar">Module Character</param>
        public void DeleteTaxReturnByClientNumber(string clientNumber, string moduleChar)
        {
            
            _log.Debug("Starts");

            try
            {
                // The memory cache entry goes first, without saving, so a cached copy cannot save
                // the client again after the database delete. The dictionary of opened returns is
                // not touched. If the database delete fails, the cache entry is already gone.
                RemoveTaxReturnFromMemoryCache(clientNumber, moduleChar);
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                taxReturnService.DeleteTaxReturnByClientNumber(clientNumber, moduleID);
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Deletes tax returns from the datastore based on client number.
        /// </summary>
        /// <param name="clientNumbers">Client Numbers</param>
        /// <param name="moduleChar">Module Character</param>
        public void DeleteTaxReturnsByClientNumbers(IStringList clientNumbers, string moduleChar)
        {
            _log.Debug("Starts");

            try
            {
                // Copied into a concrete List<string>; the cache entries are dropped one by one
                // before a single database call deletes the whole batch.
                List<string> clientNumberList = new List<string>();
                foreach (string clientNumber in clientNumbers)
                {
                    clientNumberList.Add(clientNumber);
                }
                RemoveTaxReturnsFromCache(clientNumberList, moduleChar);
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                taxReturnService.DeleteTaxReturnsByClientNumbers(clientNumberList, moduleID);
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        private void RemoveTaxReturnsFromCache(List<string> clientNumbers, string moduleChar)
        {
            // A null or empty list makes this a no-op.
            if (clientNumbers == null || clientNumbers.Count == 0)
            {
                return;
            }

            foreach (var clientNumber in clientNumbers)
            {
                RemoveTaxReturnFromMemoryCache(clientNumber, moduleChar);
            }
        }

        /// <summary>
		/// Clones a given tax return and saves it to the database.
		/// </summary>
		/// <param name="sourceTaxReturn"></param>
		/// <param name="destClientNumber"></param>
		/// <param name="useNewTaxReturnID"></param>
		/// <returns></returns>
		public ITaxReturn CopyTaxReturn(ITaxReturn sourceTaxReturn, string destClientNumber, bool useNewTaxReturnID = false)
        {
            _log.Debug("Starts");

            try
            {
                lock (_locker)
                {
                    // A null source, or one that is not a TaxReturn, throws
                    // NullReferenceException. A ModuleID without a value throws
                    // InvalidOperationException. Both are wrapped below.
                    int moduleID = (int)(sourceTaxReturn as TaxReturn).ModuleID.Value;
                    // The source's cached copy is saved and dropped before copying, so the copy
                    // starts from what is saved.
                    SaveAndRemoveFromMemoryCache(sourceTaxReturn.ClientNumber, moduleID);
                    TaxReturn destTaxReturn = GetTaxReturn(moduleID);
                    destTaxReturn.Copy(sourceTaxReturn, useNewTaxReturnID);
                    destTaxReturn.ClientNumber = destClientNumber;

                    // With a new ID, the copy starts without the source's family link parent, time
                    // spent and status data.
                    if (useNewTaxReturnID)
                    {
                        if (moduleID == (int)ModuleType.Individual)
                        {
                            ((INDTaxReturn)destTaxReturn).FamilyLinkParentID = "";
                        }
                        destTaxReturn.TimeSpent = "";
                        destTaxReturn.StatusData.Clear();
                    }
                    else
                    {
                        if (moduleID == (int)ModuleType.Individual)
                        {
                            // A copy that keeps its ID and was linked to its own source is
                            // relinked to itself. For example, copying "AB1" to "AB2" with
                            // FamilyLinkParentID "AB1" sets it to "AB2". A link to any other
                            // client is kept.
                            if (((INDTaxReturn)destTaxReturn).FamilyLinkParentID == sourceTaxReturn.ClientNumber)
                            {
                                ((INDTaxReturn)destTaxReturn).FamilyLinkParentID = destClientNumber;
                            }
                        }
                    }


                    destTaxReturn.Add(GetTaxReturnDto(moduleID));
                    return destTaxReturn;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        /// <summary> Retrieves the Current Tax Return from the database by ClientNumber and returns a
        /// JSON string of the object.
        /// </summary>
        /// <param name="clientNumber">Client Number of TaxReturn to Retrieve.</param>
        /// <param name="moduleChar">Module Character</param>
        /// <returns>string for TaxReturn</returns>
        public string GetTaxReturnJSONByClientNumber(string clientNumber, string moduleChar)
        {
            _log.Debug("Starts");

            // Only serialization errors are caught, logged and wrapped. Errors from the lookup and
            // from filling the DTO pass through unwrapped, including NullReferenceException when
            // no return exists for the client.
            int moduleID = Utilities.GetModuleIDByName(moduleChar);
            TaxReturn taxReturn = GetTaxReturnByClientNumber(clientNumber, moduleChar) as TaxReturn;
            TaxReturnDto taxReturnDto = GetTaxReturnDto(moduleID);
            taxReturn.GetCompleteTaxReturnDto(taxReturnDto);
            string taxReturnJSON = string.Empty;
            try
            {
                // The settings add $id/$ref metadata and leave out null values.
                // DeserializeJsonByModule uses the same settings, so this output can be read back
                // by AddTaxReturnByJSON.
                taxReturnJSON = JsonConvert.SerializeObject(taxReturnDto, GetJsonSerializerSettings());
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }

            return taxReturnJSON;
        }

        /// <summary>
        /// Gets tax return by Json and saves it to the database under the given client number.
        /// </summary>
        /// <param name="taxReturnJSON"></param>
        /// <param name="clientNumber"></param>
        /// <param name="moduleChar"></param>
        /// <returns></returns>
        public ITaxReturn AddTaxReturnByJSON(string taxReturnJSON, string clientNumber, string moduleChar)
        {
            _log.Debug("Starts");
            try
            {
                lock (_locker)
                {
                    int moduleID = Utilities.GetModuleIDByName(moduleChar);
                    // Returns null for any module other than Individual and Partnership, and this
                    // method then returns null as well.
                    TaxReturnDto taxReturnDto = DeserializeJsonByModule(taxReturnJSON, moduleID);

                    if (taxReturnDto == null)
                    {
                        return null;
                    }

                    // The JSON is first mapped onto a temporary object. Its contents are then
                    // copied into a fresh one with Copy's new-ID flag set to true, as
                    // CopyTaxReturn does when asked for a new ID. The copy is stored under the
                    // given client number through Add.
                    ITaxReturn taxReturn = GetTaxReturn(taxReturnDto, moduleID);
                    TaxReturn destTaxReturn = GetTaxReturn(moduleID);
                    destTaxReturn.Copy(taxReturn, true);
                    destTaxReturn.ClientNumber = clientNumber;
                    destTaxReturn.Add(GetTaxReturnDto(moduleID));
                    return destTaxReturn;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }

        }

        public ITaxReturnList GetAllTaxReturnsWithoutTransactionsByModuleChar(string moduleChar, IStringList selectedFields)
        {
            _log.Debug("Starts");
            try
            {
                lock (_locker)
                {
                    // Same flow as GetAllTaxReturnsByModuleChar: empty or null selected fields
                    // choose the unfiltered overload, and a null result throws and is wrapped.
                    Dictionary<FieldType, List<string>> selectedFieldTypeDict = GetSelectedFieldTypeDict(selectedFields);
                    var moduleID = Utilities.GetModuleIDByName(moduleChar);
                    ITaxReturnService taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                    List<TaxReturnDto> taxReturnDtos = null;

                    if (selectedFieldTypeDict.Count == 0)
                    {
                        taxReturnDtos = taxReturnService.GetAllTaxReturnsWithoutTransactions(moduleID);
                    }
                    else
                    {
                        taxReturnDtos = taxReturnService.GetAllTaxReturnsWithoutTransactions(moduleID, selectedFieldTypeDict);
                    }

                    if (taxReturnDtos == null)
                    {
                        throw new Exception("Failed to Get TaxReturns Data Without Transaction Data.");
                    }

                    return GetTaxReturnList(taxReturnDtos, moduleID);
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        public IKiddieClientList GetKiddieClientNumbers(string parentClientNumber, string moduleChar)
        {
            _log.Debug("Starts");
            try
            {
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                // The Individual service is used whatever the module character, with the module ID
                // passed through. This runs without the lock.
                IINDTaxReturnService indTaxReturnService = _coreServices.GetINDTaxReturnService();
                KiddieClientList kiddieClientNumbers = new KiddieClientList();

                List<string> list = indTaxReturnService.GetKiddieClientNumbers(parentClientNumber, moduleID);

                kiddieClientNumbers.AddRange(list);

                return kiddieClientNumbers;
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        public IStringDictionary GetClientNumbers(IStringList taxReturnIDs, string moduleChar)
        {
            _log.Debug("Starts");

            try
            {
                lock (_locker)
                {
                    int moduleID = Utilities.GetModuleIDByName(moduleChar);
                    var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                    List<TaxReturnIDMappingDto> taxReturnIDMappings = taxReturnService.GetClientNumbers(taxReturnIDs as List<string>, moduleID);

                    StringDictionary dict = new StringDictionary();
                    foreach (var dto in taxReturnIDMappings)
                    {
                        // The indexer overwrites existing keys, so if an ID appears twice the
                        // later mapping wins. Keys are GUID strings.
                        dict[dto.TaxReturnID.ToString()] = dto.ClientNumber;
                    }
                    return dict;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        public string GetClientNumber(string taxReturnID, string moduleChar)
        {
            _log.Debug("Starts");

            try
            {
                // A lookup that goes straight to the service without the lock; failures are logged
                // and wrapped.
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                return taxReturnService.GetClientNumber(taxReturnID, moduleID);
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        private Dictionary<FieldType, List<string>> GetSelectedFieldTypeDict(IStringList selectedFields)
        {
            // Null or empty input gives an empty dictionary, which callers take to mean "no field
            // filter".
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new Dictionary<FieldType, List<string>>();
            }

            Dictionary<FieldType, List<string>> selectedFieldTypeDict = new Dictionary<FieldType, List<string>>();

            foreach (var item in selectedFields)
            {
                string fieldName = item as string;
                var fieldType = Utilities.GetFieldType(fieldName);
                if (fieldType == FieldType.ReturnStatus)
                {
                    // Keeps the third dot-separated segment, so "A.B.C" gives "C". A name with
                    // fewer than three segments throws IndexOutOfRangeException.
                    var statusFieldName = fieldName.Split('.');
                    fieldName = statusFieldName[2];
                }
                else if (fieldType == FieldType.Status)
                {
                    // Removes every occurrence of "Status.", so "Status.Done" gives "Done". Names
                    // of other field types are kept whole, and duplicate names are kept.
                    fieldName = fieldName.Replace("Status.", string.Empty);
                }

                // Field names are grouped by type while their order is kept, for example {ReturnStatus:
                // [a, b], Status: [c]}.
                if (selectedFieldTypeDict.ContainsKey(fieldType))
                {
                    selectedFieldTypeDict[fieldType].Add(fieldName);
                }
                else
                {
                    selectedFieldTypeDict.Add(fieldType, new List<string>() { fieldName });
                }
            }

            return selectedFieldTypeDict;
        }

        private JsonSerializerSettings GetJsonSerializerSettings()
        {
            // A new settings object is built on each call, so callers cannot change a shared one.
            JsonSerializerSettings settings = new JsonSerializerSettings
            {
                PreserveReferencesHandling = PreserveReferencesHandling.All,
                NullValueHandling = NullValueHandling.Ignore
            };

            return settings;
        }

        public void AddTaxReturns(ITaxReturnList taxReturnList, string moduleChar)
        {
            // An empty list is a no-op, and a null list throws. The method takes no lock and wraps
            // nothing, so errors reach the caller unchanged.
            if (taxReturnList.Count == 0)
            {
                return;
            }
            int moduleID = Utilities.GetModuleIDByName(moduleChar);
            ITaxReturnService taxReturnService = _coreServices.GetTaxReturnService(moduleID);
            // Returns are sent in the groups that MakeGroupsOf(100) yields, with one service
            // AddTaxReturns call per group. Each element is cast to TaxReturn by the foreach, so
            // an element of another type throws InvalidCastException.
            foreach (var taxReturns in (taxReturnList as TaxReturnList).MakeGroupsOf(100))
            {
                List<TaxReturnDto> taxReturnDtos = new List<TaxReturnDto>();
                foreach (TaxReturn taxReturn in taxReturns)
                {
                    var taxReturnDto = GetTaxReturnDto(moduleID);
                    taxReturn.GetCompleteTaxReturnDto(taxReturnDto);
                    taxReturnDtos.Add(taxReturnDto);
                }
                taxReturnService.AddTaxReturns(taxReturnDtos);
            }

        }

        public ITaxReturn GetNewTaxReturn(string moduleChar)
        {
            var moduleID = Utilities.GetModuleIDByName(moduleChar);
            // The new return gets a fresh GUID and is initialized. Unlike AddTaxReturn, Add is not
            // called, and nothing is cached.
            TaxReturn taxReturn = GetTaxReturn(moduleID);
            taxReturn.TaxReturnID = Guid.NewGuid();
            taxReturn.InitializeTaxReturn();
            return taxReturn;
        }

        private TaxReturnDto DeserializeJsonByModule(string taxReturnJSON, int moduleID)
        {
            // Only Individual and Partnership JSON is deserialized, using the same settings as the
            // serializer. Every other module, listed or not, gives null.
            switch ((ModuleType)moduleID)
            {
                case ModuleType.Individual:
                    return JsonConvert.DeserializeObject<INDTaxReturnDto>(taxReturnJSON, GetJsonSerializerSettings());
                case ModuleType.Partnership:
                    return JsonConvert.DeserializeObject<PARTaxReturnDto>(taxReturnJSON, GetJsonSerializerSettings());
                case ModuleType.Fiduciary:
                    return null;
                case ModuleType.Estate:
                    return null;
                case ModuleType.ExemptOrg:
                    return null;
                case ModuleType.SCorporate:
                    return null;
                case ModuleType.Gift:
                    return null;
                case ModuleType.BenefitPlan:
                    return null;
            }

            return null;
        }

        /// <summary>
        /// Gets next valid autoclientnumber that is not in use. Returns -1 on failure.
        /// </summary>
        /// <param name="moduleChar"></param>
        /// <returns></returns>
        public int GetNextAutoClientNumber(string moduleChar)
        {
            int nextAutoNo;
            // Any failure, including an unknown module character, is logged and turned into -1
            // instead of being rethrown.
            try
            {
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                var taxReturnService = _coreServices.GetTaxReturnService(moduleID);
                nextAutoNo = taxReturnService.GetNextAutoClientNumber(moduleID);
            }
            catch (Exception ex)
            {
                nextAutoNo = -1;
                _log.Error(ex);
            }

            return nextAutoNo;
        }

        public void CleanResources()
        {
            // Forces a full collection and blocks the caller until pending finalizers have run.
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }

        public IFormApplLookupList GetAllFormApplLookups(string moduleChar)
        {
            try
            {
                // Each lookup DTO becomes a FormApplLookup carrying only FieldIdentifier and
                // FormApplName, in the service's order. This runs without the lock.
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                List<FormApplLookupDto> formApplLookupDtos = _formApplStatusService.GetAllFormApplLookups(moduleID);

                FormApplLookupList continueToLookupList = new FormApplLookupList();
                foreach (var continueToDto in formApplLookupDtos)
                {
                    FormApplLookup continueToLookup = new FormApplLookup { FieldIdentifier = continueToDto.FieldIdentifier, FormApplName = continueToDto.FormApplName };
                    continueToLookupList.Add(continueToLookup);
                }

                return continueToLookupList;
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        public int GetTaxReturnsCountByModuleChar(string moduleChar)
        {
            _log.Debug("Starts");
            try
            {
                // A count that goes straight to the service without the lock; failures are logged
                // and wrapped.
                int moduleID = Utilities.GetModuleIDByName(moduleChar);
                return _coreServices.GetTaxReturnService(moduleID).GetTaxReturnsCount(moduleID);
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

		public ITaxReturnList GetTaxReturnList()
		{
			return new TaxReturnList();
        }

        public ITaxReturnList UpdateTaxReturnListWithSavedTaxReturn(ITaxReturnList curTaxReturnList, ITaxReturn savedTaxReturn)
        {
            _log.Debug("Starts");
            try
            {
                lock (_locker)
                {
                    // Finds the entry by client number through the list's IndexOf and replaces it
                    // at that index. This changes the caller's list in place and returns the same
                    // object. When the client is not found, the list is left unchanged.
                    var curTaxReturnUpdatedList = curTaxReturnList as List<ITaxReturn>;
                    int index = curTaxReturnList.IndexOf(savedTaxReturn.ClientNumber);
                    if (index != -1)
                    {
                        curTaxReturnUpdatedList[index] = savedTaxReturn;
                    }
                    return curTaxReturnUpdatedList as ITaxReturnList;
                }
            }
            catch (Exception ex)
            {
                _log.Error(ex);
                // Unlike most methods here, errors are logged and the original list is returned
                // instead of an exception.
                return curTaxReturnList;
            }
        }
    }
}
