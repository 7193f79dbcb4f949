/*
 * Wraps database lookups in expiring caches. SingleValueCache holds one lazily loaded value with
 * no key. DbCache builds one keyed Cache per kind of reference data, all sharing the same clock
 * and a one-minute lifetime. Each public getter passes its ids to its cache, and that cache's
 * loader queries the database only on a miss or after expiry. Any result, including an empty
 * string or zero, is reused for a key until it expires.
 */
using System;
using Duration = NodaTime.Duration;

namespace cytelor.Data
{
    /// <summary>
    /// Applies the same expiry rule as Cache to a single value: load runs under the lock on the
    /// first Get and on the first Get at or after expiry.
    /// </summary>
    public class SingleValueCache<TValue> {
        private readonly Func<TValue> load;
        private readonly NodaTime.IClock clock;
        private readonly Duration lifetime;
        private readonly object valueLock;
        
        private TValue value;
        private bool initialized = false;
        private NodaTime.Instant expires;

        public SingleValueCache(Func<TValue> load, NodaTime.IClock clock, Duration lifetime) {
            this.load = load;
            this.clock = clock;
            this.lifetime = lifetime;
            this.valueLock = new object();
        }

        public TValue Get() {
            lock (valueLock) {
                if (!initialized || (clock.GetCurrentInstant() >= expires)) {
                    initialized = true;
                    value = load();
                    expires = clock.GetCurrentInstant() + lifetime;
                }
                return value;
            }
        }
    }

    public class DbCache: IDbCache {
        private readonly IDbService db;
        private readonly Cache<int, CacheItem<string>, string> states;
        private readonly Cache<int, CacheItem<string>, string> professions;
        private readonly Cache<int, CacheItem<string>, string> productLines;
        private readonly Cache<int, CacheItem<string>, string> industries;
        private readonly Cache<int, CacheItem<string>, string> companyNames;
        private readonly Cache<string, CacheItem<double>, double> billingRates;
        private readonly Cache<int, CacheItem<int>, int> scheduleDefaultEventType;
        private readonly Cache<int, CacheItem<int>, int> companiesByEmployee;
        private readonly Cache<int, CacheItem<int>, int> scheduleRequestDefaultEventType;

        public DbCache(IDbService db, NodaTime.IClock clock) {
            this.db = db;
            // Every cache in this class keeps a loaded value for one minute of clock time before
            // querying again.
            Duration ttl = Duration.FromMinutes(1);
            states = new Cache<int, CacheItem<string>, string>(x => Lookup("[State/Province]", "valTblStates", "StateID", x), clock, ttl);
            professions = new Cache<int, CacheItem<string>, string>(x => Lookup("fldProfession", "valTblProfessions", "fldProfessionID", x), clock, ttl);
            productLines = new Cache<int, CacheItem<string>, string>(x => Lookup("fldProductLine", "valTblProductLines", "fldProductLineID", x), clock, ttl);
            industries = new Cache<int, CacheItem<string>, string>(x => Lookup("fldIndustry", "valTblIndustry", "fldIndustryID", x), clock, ttl);
            companyNames = new Cache<int, CacheItem<string>, string>(x => Lookup("fldCompanyName", "tblContacts", "fldContactID", x), clock, ttl);
            // A billing rate depends on four ids, so GetBillingRate joins them into one string key
            // and this loader splits it back. For example, ids 3, 7, 12 and 40 give the key
            // "3|7|12|40", which parses to work 3, employee 7, contact 12 and project 40.
            billingRates = new Cache<string, CacheItem<double>, double>(x => {
                var s = x.Split('|');
                var work = Convert.ToInt32(s[0]);
                var employee = Convert.ToInt32(s[1]);
                var contact = Convert.ToInt32(s[2]);
                var project = Convert.ToInt32(s[3]);
                return LinqLayer.Utility.FindBillingRate(work, employee, contact, project);
            }, clock, ttl);

            scheduleDefaultEventType = new Cache<int, CacheItem<int>, int>(x => {
                string value = db.Lookup<string>("fldScheduleTypeID", "tblMyCompanyInfo", "fldCompanyID = " + x);
                int id = 0;
                // A null or non-numeric column value leaves id at 0, so 0 is cached and returned
                // for that company.
                int.TryParse(value, out id);
                return id;
            }, clock, ttl);

            companiesByEmployee = new Cache<int, CacheItem<int>, int>(x => db.Lookup<int>("fldCompanyID", "tblEmployees", "fldEmployeeID = " + x), clock, ttl);

            // This loader reads the column as an int directly, unlike the schedule type above,
            // which parses a string.
            scheduleRequestDefaultEventType = new Cache<int, CacheItem<int>, int>(companyID => db.Lookup<int>("PortalScheduleRequestDefaultEventTypeID", "tblMyCompanyInfo2", "fldCompanyID = " + companyID), clock, ttl);            
        }

        /// <summary>
        /// These getters only forward ids, so the database is queried only when the matching cache
        /// misses or has expired.
        /// </summary>
        public string GetState(int id) {
            return states.Get(id);
        }

        public string GetProfession(int id) {
            return professions.Get(id);
        }

        public string GetProductLine(int id) {
            return productLines.Get(id);
        }

        public string GetIndustry(int id) {
            return industries.Get(id);
        }

        public string GetCompanyName(int contactID) {
            return companyNames.Get(contactID);
        }

        public double GetBillingRate(int workCodeID, int employeeID, int contactID, int projectID) {
            string key = string.Format("{0}|{1}|{2}|{3}", workCodeID, employeeID, contactID, projectID);
            return billingRates.Get(key);
        }

        public int GetScheduleDefaultEventTypeID(int companyID) {
            return scheduleDefaultEventType.Get(companyID);
        }

        public int GetScheduleRequestDefaultEventTypeID(int companyID) {
            return scheduleRequestDefaultEventType.Get(companyID);
        }

        public int GetEmployeeCompanyID(int employeeID) {
            return companiesByEmployee.Get(employeeID);
        }

        private string Lookup(string valueColumn, string table, string keyColumn, int id) {
            // A missing value (null from the lookup) becomes an empty string, which is then cached
            // like any other result.
            return db.Lookup<string>(valueColumn, table, keyColumn + "=" + id) ?? string.Empty;
        }
    }
}
