/*
 * Holds shared helpers for syncing office data with Exchange Web Services (EWS). It provides
 * connection and property-set constants, SQL templates that are filled with values before
 * LinqLayer.Utility runs them, and lazily built dictionaries that resolve account numbers, company
 * names and person names to contact IDs. The recurrence helpers turn EWS recurrence patterns into
 * RecurrenceModel values and compare the two. The task helpers write a call, to-do or project
 * assignment as labeled lines joined with HTMLLineBreak, and parse an edited body back by the same
 * label constants, so writer and parser must keep using identical labels. The caches live in
 * static fields shared by every caller until ResetCaches sets them back to null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace AlroLor.Module
{
    /// <summary>
    /// Static-only class. Its only mutable state is the five private cache dictionaries, which are
    /// built on first use and dropped together by ResetCaches.
    /// </summary>
    public static class OMXUtility
    {
        #region Fields

        #region Public Fields

        /// <summary>
        /// Written as a bracketed regular-expression character class, so the string can serve as a
        /// pattern matching any single listed character. The control characters are real characters
        /// in the string, not regex escapes.
        /// </summary>
        public static readonly String InvalidOTFileChars = "[\\/:*?\"<>|'\n\r\t\v\f\0{}+=`!@#$%^]";
        /// <summary>
        /// Always CRLF, whatever the platform. The body parsers below split on Environment.NewLine
        /// instead.
        /// </summary>
        public static readonly string Newline = "\r\n";

        /// <summary>
        /// The three values an OAuth token request needs: the authority that issues the token, the
        /// application's client ID, and the resource the token is requested for.
        /// </summary>
        public static readonly string authority = "https://login.microsoftonline.com/common",
                                       clientID = "YOUR-CLIENT-ID",
                                       resource = "https://outlook.office365.com";
        public static readonly int pageSize = 1000;
        /// <summary>
        /// Both folders sit under the current user's temp directory. Nothing in this class creates
        /// them; CreateDirectory can be used for that.
        /// </summary>
        public static readonly string tempContactPicturePath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "OMX Temp Contact Picture Import"),
                                      tempMailPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "OMX Temp Mail Import");
        public static readonly int pullSubscriptionTimeout = 1440;
        /// <summary>
        /// GetOTRecurrenceModel passes this value to both yearly model factories, and
        /// GetEWSInterval returns it for both yearly EWS patterns. As a result, the interval test
        /// in IsRecurrenceMatch compares this same number on both sides for yearly recurrences.
        /// </summary>
        public static readonly int ewsYearlyInterval = 1; // Used to fix yearly recurrence exceptions appearing on the wrong days

        #region OT Link Locations

        /// <summary>
        /// Property-set GUID of the custom named property. A MAPI named property is identified by
        /// this GUID together with its name, so changing either makes values written earlier
        /// invisible through the new definition.
        /// </summary>
        private static readonly Guid otLinkPropertryID = new Guid("{5EE0816E-3E70-4832-BA2D-440D7039A81D}");
        /// <summary>
        /// A string-typed extended property that tags Exchange items with their link ID.
        /// GetOTIDFromLinkID reads the number after the last '-', which matches the dash-terminated
        /// prefixes in the OT Link region.
        /// </summary>
        public static readonly Microsoft.Exchange.WebServices.Data.ExtendedPropertyDefinition extendedPropertyOTLinkID = new Microsoft.Exchange.WebServices.Data.ExtendedPropertyDefinition(
            otLinkPropertryID,
            "OT Link ID",
            Microsoft.Exchange.WebServices.Data.MapiPropertyType.String);

        #endregion

        /// <summary>
        /// Adds the link property to the first-class properties, so a single load returns the link
        /// ID along with the usual item fields.
        /// </summary>
        public static readonly Microsoft.Exchange.WebServices.Data.PropertySet desiredPropertySet = new Microsoft.Exchange.WebServices.Data.PropertySet(Microsoft.Exchange.WebServices.Data.BasePropertySet.FirstClassProperties, extendedPropertyOTLinkID);
        /// <summary>
        /// MimeContent is not part of the first-class property set and has to be requested
        /// explicitly to get the raw message.
        /// </summary>
        public static readonly Microsoft.Exchange.WebServices.Data.PropertySet desiredMailPropertySet = new Microsoft.Exchange.WebServices.Data.PropertySet(Microsoft.Exchange.WebServices.Data.BasePropertySet.FirstClassProperties, Microsoft.Exchange.WebServices.Data.ItemSchema.MimeContent);

        public static Uri clientAppUri = new Uri("https://OMX");

        /// <summary>
        /// Captured from LinqLayer.Utility.NullDate when the type is initialized.
        /// IsOAuthTokenExpired treats an expiry equal to it as "never expires".
        /// </summary>
        public static DateTime nullDate = LinqLayer.Utility.NullDate;
        #endregion

        #region Static Members

        #region Private

        /// <summary>
        /// Maps an employee company ID to the ID of its single current "(Unspecified)" contact.
        /// Filled by FindUnspecifiedID.
        /// </summary>
        private static Dictionary<int, int?> unspecifiedIDCache;
        /// <summary>
        /// Each dictionary is built by the first FindOTContact call, using that call's employee to
        /// decide the company filter. Later calls reuse it as built, for any employee, until
        /// ResetCaches clears it. Keys are normalized with Relax(false).
        /// </summary>
        private static Dictionary<string, int> AccountNumberCache, CompanyNameCache, ContactNameCache;
        /// <summary>
        /// Maps contact ID to company name for every contact with a non-blank company name, across
        /// all companies. Built by GetCompanyName.
        /// </summary>
        private static Dictionary<int, string> ContactCache;

        #endregion

        #endregion

        #endregion

        #region SQL String

        /// <summary>
        /// Sums three counts of one company/first/last name combination: main contacts, alternate
        /// contacts and family members, the last two through their owning contact's company. isnull
        /// turns NULL into '', so a blank filter value also matches NULL columns. The placeholders
        /// are not wrapped in quotes, so the filled-in values must already be SQL literals. Any
        /// total above zero means the name is already used somewhere.
        /// </summary>
        public const string nameCheckQuery = @"
                    select
                    (
	                    select
		                    count( * )
	                    from tblContacts
	                    where
                            isnull( fldCompanyName, '' ) = {0} and
                            isnull( fldFirstName, '' ) = {1} and
                            isnull( fldLastName, '' ) = {2}
                    )
                    +
                    (
	                    select
		                    count( * )
	                    from tblAltContacts a
	                    inner join tblContacts c on c.fldContactID = a.fldContactID
	                    where
                            isnull( c.fldCompanyName, '' ) = {0} and
                            isnull( a.fldFirstName, '' ) = {1} and
                            isnull( a.fldLastName, '' ) = {2}
                    )
                    +
                    (
	                    select
		                    count( * )
	                    from tblFamilyInfo f
	                    inner join tblContacts c on c.fldContactID = f.fldContactID
	                    where
                            isnull( c.fldCompanyName, '' ) = {0} and
                            isnull( f.fldFirstName, '' ) = {1} and
                            isnull( f.fldLastName, '' ) = {2}
                    )
                ";

        /// <summary>
        /// Counts current contacts literally named "(Unspecified)" in company {0}.
        /// FindUnspecifiedID accepts only a count of exactly 1.
        /// </summary>
        public const string unspecifiedCountQuery = @"
                            select
                                count( * )
                            from tblContacts
                            where fldCompanyName = '(Unspecified)' and fldCurrent = 1 and fldCompanyID = {0}
                        ";

        /// <summary>
        /// Lists "first last" names from main contacts, alternate contacts and family members, each
        /// with its owning contact and company. nullif turns a blank part into NULL, and string +
        /// NULL gives NULL in SQL Server, so a row missing either part drops out through "name is
        /// not null". For example, first "Ann" with a blank last name is excluded. {0} takes an
        /// extra "and ..." condition or an empty string.
        /// </summary>
        public const string contactNameContactIDQuery = @"
                    select
	                    *
                    from (
	                    select
		                    nullif( fldFirstName, '' ) + ' ' + nullif( fldLastName, '' ) as name,
		                    fldContactID,
                            fldCompanyID
	                    from tblContacts
	                    union all
	                    select
		                    nullif( a.fldFirstName, '' ) + ' ' + nullif( a.fldLastName, '' ),
		                    c.fldContactID,
                            c.fldCompanyID
	                    from tblAltContacts a
	                    inner join tblContacts c on c.fldContactID = a.fldContactID
	                    union all
	                    select
		                    nullif( f.fldFirstName, '' ) + ' ' + nullif( f.fldLastName, '' ),
		                    c.fldContactID,
                            c.fldCompanyID
	                    from tblFamilyInfo f
	                    inner join tblContacts c on c.fldContactID = f.fldContactID
                    ) c
                    where name is not null {0}
                ";

        /// <summary>
        /// Non-blank account numbers with their contact IDs. {0} takes an optional "and
        /// fldCompanyID = n" restriction.
        /// </summary>
        public const string accountNumberContactIDQuery = @"
	                select
		                fldAccountNumber,
		                fldContactID
	                from tblContacts
                    where nullif( fldAccountNumber, '' ) is not null {0}
                ";

        /// <summary>
        /// Non-blank company names with their contact IDs. Several contacts can share a company
        /// name; FindOTContact keeps the first row it reads for each name.
        /// </summary>
        public const string companyNameContactIDQuery = @"
	                select
		                fldCompanyName,
		                fldContactID
	                from tblContacts
                    where nullif( fldCompanyName, '' ) is not null {0}
                ";

        /// <summary>
        /// Has no placeholder, so it always covers every company. GetCompanyName relies on this to
        /// answer for any contact ID.
        /// </summary>
        public const string contactIDCompanyNameQuery = @"
	                select
                        fldContactID,
		                fldCompanyName
	                from tblContacts
                    where nullif( fldCompanyName, '' ) is not null
                ";

        /// <summary>
        /// Selects schedule rows where staff member {0} is either the primary employee or one of
        /// the extra staff. The multiple-staff table is filtered to {0} before the left join, so
        /// m.fldStaffID is non-null only for rows where that staff member is listed. The outer join
        /// to tblContacts adds each row's fldCurrent. All three {0} receive the same ID.
        /// </summary>
        public const string AppointmentFromSQLString = @"
					select
					s.*,
					c.fldCurrent
					from (
						select
							s.*,
							m.fldScheduleMultipleStaffID
						from tblSchedule s
						left join (
							select
								*
							from tblScheduleMultipleStaff
							where fldStaffID = {0}
						) m on m.fldScheduleMultipleID = s.fldScheduleMultipleID
						where s.fldScheduleEmployeeID = {0} or m.fldStaffID = {0}
					) s
					inner join tblContacts c on c.fldContactID = s.fldScheduleContactID";

        /// <summary>
        /// {0} is a complete row source, such as the text from GetAppointmentFromSQLString, wrapped
        /// as a derived table. The count is of rows matching display text (NULL treated as ''),
        /// exact begin and end times, and employee. A result of 0 means no identical appointment
        /// exists.
        /// </summary>
        public const string AppointmentAvailableSQLString = @"
                    select
                        count( * )
                    from ( {0} ) s
                    where
                        isnull( fldDisplayAs, '' ) = {1} and
                        fldScheduleBegin = {2} and
                        fldScheduleEnd = {3} and
                        fldScheduleEmployeeID = {4}";

        /// <summary>
        /// {0} must hold insert statements into the three temp tables, which GetContactFilter
        /// builds. Alternate-contact and dependent IDs are mapped to their owning fldContactID, and
        /// UNION removes duplicates across the three sources. The tables are created and dropped
        /// inside the same batch, so the template has to run as one statement.
        /// </summary>
        public const string GetContactIDsWithEmailsSQLString = @"
                create table #contacts ( id int )
                create table #altcontacts ( id int )
                create table #dependents ( id int )

                {0}

                select
	                fldContactID
                from tblContacts
                inner join #contacts on id = fldContactID
                union
                select
	                fldContactID
                from tblAltContacts
                inner join #altcontacts on id = fldAltContactID
                union
                select
	                fldContactID
                from tblFamilyInfo
                inner join #dependents on id = fldFamilyInfoID

                drop table #altcontacts
                drop table #contacts
                drop table #dependents
            ";
        /// <summary>
        /// Returns calls addressed to {0}, with the contact's company name. The left joins keep
        /// calls that have no event type or project, and those columns then come back NULL.
        /// </summary>
        public const string callFromSQL = @"
                    select
                        c.*,
                        c2.fldCompanyName,
                        s.fldScheduleColorDescription,
                        p.ProjectDesc
                    from tblCalls c
                    inner join tblContacts c2 on c2.fldContactID = c.fldContactID
                    left join valTblScheduleColor s on s.fldScheduleColorID = c.fldEventTypeID
                    left join tblProjectDescriptions p on p.fldProjectID = c.fldCallProjectID
                    where c.fldFor = {0}";
        /// <summary>
        /// Same shape as callFromSQL for to-dos assigned to employee {0}, keyed through the to-do's
        /// own contact, event type and project columns.
        /// </summary>
        public const string todoFromSQL = @"
                    select
                        t.*,
                        c.fldCompanyName,
                        s.fldScheduleColorDescription,
                        p.ProjectDesc
                    from tblToDos t
                    inner join tblContacts c on c.fldContactID = t.fldToDoContactID
                    left join valTblScheduleColor s on s.fldScheduleColorID = t.fldEventTypeID
                    left join tblProjectDescriptions p on p.fldProjectID = t.fldToDoProjectID
                    where t.fldToDoEmployeeID = {0}";
        /// <summary>
        /// {0} and {1} are row sources for calls and to-dos, {2} is the employee, and {3} and {4}
        /// are the fifth column expressions for each half. UNION ALL needs both halves to have the
        /// same column count and compatible types, so {3} and {4} must line up. Duplicates are
        /// kept.
        /// </summary>
        public const string taskCacheSQL = @"
                        select
                            fldContactID,
                            fldSubject,
                            fldCallDate,
                            fldCallTime,
                            {3}
                        from ( {0} ) c
                        where fldFor = {2}
                        union all
                        select
                            fldToDoContactID,
                            fldToDoSubject,
                            fldToDoDate,
                            fldToDoTime,
                            {4}
                        from ( {1} ) t
                        where fldToDoEmployeeID = {2}
                    ";
        /// <summary>
        /// Status markers that appear in subjects. StripStatus removes CANCELLED, COMPLETED and
        /// CONFIRMED; UNSPECIFIED is not part of that pattern.
        /// </summary>
        public const string CANCELLED = "(cancelled)";
        public const string COMPLETED = "(completed)";
        public const string CONFIRMED = "(confirmed)";
        public const string UNSPECIFIED = "(unspecified)";
        /// <summary>
        /// {0} must be a comma-separated list of group IDs for the IN clause.
        /// </summary>
        public const string ContactGroupSQL = "Select ContactID from ContactGroupContact where ContactGroupID in ({0})";

        /// <summary>
        /// Written in place of "[x]" and "[]" when employee.ExchangeTaskUseUnicodeCheckboxes is
        /// set. The Extract methods build their line patterns from these same characters, so both
        /// styles are read back.
        /// </summary>
        private const char CHECKED = '✅';
        private const char UNCHECKED = '⬜';

        #endregion

        #region Public Static Functions

        /// <summary>
        /// The same SuperAdmin-or-SuperUser test that FindOTContact repeats inline to decide
        /// whether to skip the company filter.
        /// </summary>
        public static bool IsEmpolyeeAdmin(Models.EmployeeModel employee)
        {
            return employee.SuperAdmin || employee.SuperUser;
        }
        /// <summary>
        /// Both values are converted to UTC first; a value of Unspecified kind is treated as local
        /// time by ToUniversalTime. Comparing the date and then the time of day is equivalent to
        /// comparing the two UTC instants, and equal instants give false.
        /// </summary>
        public static bool IsDate1Greater(this DateTime date1, DateTime date2)
        {
            DateTime date1UTC = date1.ToUniversalTime();
            DateTime date2UTC = date2.ToUniversalTime();
            return date1UTC.Date > date2UTC.Date || ( date1UTC.Date == date2UTC.Date && date1UTC.TimeOfDay > date2UTC.TimeOfDay );
        }
        /// <summary>
        /// Takes the calendar day from date and the clock time from time, down to milliseconds.
        /// Ticks finer than a millisecond are dropped. For example, any day at 00:00 combined with
        /// 14:30:15.250 gives that day at 14:30:15.250.
        /// </summary>
        public static DateTime CombineDateTime(DateTime date, DateTime time)
        {
            return date.Date.AddHours( time.Hour ).AddMinutes( time.Minute ).AddSeconds( time.Second ).AddMilliseconds( time.Millisecond );
        }
        /// <summary>
        /// Returns null if either part is missing. Otherwise it defers to the non-nullable
        /// overload.
        /// </summary>
        public static DateTime? CombineDateTime(DateTime? date, DateTime? time)
        {
            if( date == null || time == null )
            {
                return null;
            }

            return CombineDateTime( date.Value, time.Value );
        }
        public static bool IsOAuthTokenExpired(DateTime oAuthExpiredDate)
        {
            // A null date means the token never expires
            // Expire it 1 hour sooner to make sure it doesn't expire while connecting
            if( oAuthExpiredDate == nullDate )
            {
                return false;
            }
            // The expiry is compared as-is against UTC now plus one hour. For example, an expiry
            // of 10:30 checked at 09:45 gives 10:45 > 10:30, so the token counts as expired 45
            // minutes early.
            return ( DateTime.UtcNow.AddHours( 1 ) ) > oAuthExpiredDate;
        }
        /// <summary>
        /// Returns the DirectoryInfo whether the directory already existed or was just created, and
        /// null for a path whose root is missing. Exceptions from Create, such as access denied,
        /// propagate to the caller.
        /// </summary>
        public static System.IO.DirectoryInfo CreateDirectory(string path)
        {
            System.IO.DirectoryInfo dir = new System.IO.DirectoryInfo( path );

            if( dir.Exists )
            {
                return dir;
            }

            if( dir.Parent != null && dir.Parent.Exists && CreateDirectory( dir.Parent.FullName ) == null )
            {
                return null;
            }

            // A path with no parent is a root. A missing root cannot be created, so null signals
            // failure.
            if( !dir.Exists && dir.Parent == null )
            {
                return null;
            }

            // DirectoryInfo.Create also creates any missing ancestor directories.
            dir.Create();
            return dir;
        }
        /// <summary>
        /// Builds a backslash-separated display path for each folder ID by walking parent IDs, but
        /// only within foldersList. The walk stops at the first ancestor that is not in the list,
        /// so the top of each path is the highest ancestor supplied. For example, a folder
        /// "Clients" whose parent "Inbox" is listed, with Inbox's own parent absent, gets
        /// "Inbox\Clients". The dictionary is then rebuilt in path order.
        /// </summary>
        public static Dictionary<string, string> GenerateEWSPaths(List<Microsoft.Exchange.WebServices.Data.Folder> foldersList)
        {
            Dictionary<string, string> folderPaths = new Dictionary<string, string>();

            // An empty input gives an empty dictionary.
            if( foldersList.Count == 0 )
            {
                return folderPaths;
            }

            foreach( Microsoft.Exchange.WebServices.Data.Folder folder in foldersList )
            {
                Microsoft.Exchange.WebServices.Data.Folder childFolder = folder;
                string path = string.Empty;

                do
                {
                    path = path.Insert( 0, string.Format( "{0}", childFolder.DisplayName ) );
                    // SingleOrDefault throws if two listed folders share the same ID. The Add
                    // below also throws on duplicate IDs.
                    childFolder = foldersList.SingleOrDefault( parent => parent.Id.UniqueId == childFolder.ParentFolderId.UniqueId );

                    if( childFolder != null )
                    {
                        path = path.Insert( 0, "\\" );
                    }

                } while( childFolder != null );

                folderPaths.Add( folder.Id.UniqueId, path );
            }

            // Sort the paths then order the dictionary
            folderPaths = folderPaths.OrderBy( path => path.Value ).ToDictionary( pair => pair.Key, pair => pair.Value );

            return folderPaths;
        }
        /// <summary>
        /// Looks up a state row whose State_Province equals the given text and returns its StateID,
        /// or 0 when none matches. The manager is disposed when the using block ends.
        /// </summary>
        public static int TryGetStateByString(string stateAbbr)
        {
            using( var sm = new LinqLayer.StateManager( x => x.valTblStates.Where( y => y.State_Province == stateAbbr ) ) )
            {
                return sm.FirstOrDefault() != null ? sm.FirstOrDefault().StateID : 0;
            }
        }
        /// <summary>
        /// Parses whatever follows the last '-'. "OTCall-123" gives 123. With no dash, LastIndexOf
        /// returns -1, so the whole string is parsed; text that is not a number, such as "abc",
        /// gives 0. A null string throws on the Substring call.
        /// </summary>
        public static int GetOTIDFromLinkID(this string otLinkID)
        {
            int ID = 0;
            int.TryParse( otLinkID.Substring( otLinkID.LastIndexOf( '-' ) + 1 ), out ID );
            return ID;
        }

        /// <summary>
        /// Each marker's parentheses are escaped to build
        /// "(\(cancelled\)|\(completed\)|\(confirmed\))", which is matched ignoring case and
        /// removed wherever it occurs. "Meeting (Confirmed)" becomes "Meeting " with the trailing
        /// space kept.
        /// </summary>
        public static string StripStatus(string subject)
        {
            return System.Text.RegularExpressions.Regex.Replace(
                    subject,
                    "({0}|{1}|{2})".Fill(
                        CANCELLED.Replace( "(", "\\(" ).Replace( ")", "\\)" ),
                        COMPLETED.Replace( "(", "\\(" ).Replace( ")", "\\)" ),
                        CONFIRMED.Replace( "(", "\\(" ).Replace( ")", "\\)" )
                    ),
                    String.Empty,
                    System.Text.RegularExpressions.RegexOptions.IgnoreCase );
        }

        /// <summary>
        /// *Copied From OTLinkFunctions
        /// Gets the (Unspecified) contact ID of a speecific company ID
        /// </summary>
        /// <param name="employeeCompanyID">
        /// The employee company ID.
        /// </param>
        /// <returns>
        /// The <see cref="int"/>.
        /// Returns the contact ID of the first contact named (Unspecified).
        /// </returns>
        /// <exception cref="Exception">
        /// Throws exception if there are duplicates or no (Unspecified) contact.
        /// </exception>

        public static int FindUnspecifiedID(int employeeCompanyID)
        {
            // Returns the cached ID only when an entry exists and holds a value. Otherwise the
            // count check runs again.
            if( unspecifiedIDCache == null || !unspecifiedIDCache.ContainsKey( employeeCompanyID ) || !unspecifiedIDCache[employeeCompanyID].HasValue )
            {
                if( unspecifiedIDCache == null )
                {
                    unspecifiedIDCache = new Dictionary<int, int?>();
                }
                // The count must be exactly 1. If it is not, the method throws before anything is
                // cached, so the next call queries the database again.
                if( LinqLayer.Utility.RunScalar( unspecifiedCountQuery.Fill( employeeCompanyID ) ).IfNull().Unbox().Equals( 1 ) == false )
                {
                    throw new Exception( "The (Unspecified) contact is either missing, hidden, or has duplicates. Please fix the problem and try again. If you have Multi-Office enabled, make sure there is only one (Unspecified) contact per office." );
                }
                // Reads the ID with the same filter the count just validated, so this lookup has
                // exactly one row to find.
                unspecifiedIDCache.Add( employeeCompanyID, LinqLayer.Utility.DLookup( "fldContactID", "tblContacts", "fldCompanyName = '(Unspecified)' and fldCurrent = 1 and fldCompanyID = {0}".Fill( employeeCompanyID ) ).Unbox().As<int>() );
            }
            return unspecifiedIDCache[employeeCompanyID].Value;
        }

        /// <summary>
        /// Query the OT database for possible matching contact IDs
        /// </summary>
        /// <param name="search">
        /// String to search the db
        /// </param>
        /// <param name="employee">
        /// The employee
        /// </param>
        /// <returns>
        /// Possible matching contact IDs
        /// </returns>
        public static int? FindOTContact(string search, Models.EmployeeModel employee)
        {
            // The search text is normalized with Relax(false) and null becomes empty, the same
            // normalization applied to the cache keys, so lookups compare like with like. Blank
            // input returns null without building any cache.
            search = search.Relax( false ).IfNull( string.Empty );
            if( string.IsNullOrWhiteSpace( search ) )
            {
                return null;
            }

            // Built once. The company filter comes from this first caller's employee: admins get
            // every company, others only their own CompanyID.
            if( ContactNameCache == null )
            {
                ContactNameCache = new Dictionary<string, int>();
                // The filter text ("and fldCompanyID = n" or empty) fills {0} in the query's where
                // clause.
                using( var dt = LinqLayer.Utility.DTable( contactNameContactIDQuery.Fill( ( employee.SuperAdmin == false && employee.SuperUser == false ) ? "and fldCompanyID = {0}".Fill( employee.CompanyID ) : string.Empty ) ) )
                {
                    foreach( System.Data.DataRow dr in dt.Rows )
                    {
                        var key = ( (string) dr[0] ).Relax( false );
                        var value = (int) dr[1].Unbox();
                        // The first row read for a key wins and later duplicates are dropped, so a
                        // name shared by several contacts resolves to whichever row the query
                        // returned first.
                        if( !ContactNameCache.ContainsKey( key ) )
                        {
                            ContactNameCache.Add( key, value );
                        }
                    }
                }
            }

            if( AccountNumberCache == null )
            {
                AccountNumberCache = new Dictionary<string, int>();
                using( var dt = LinqLayer.Utility.DTable( accountNumberContactIDQuery.Fill( ( employee.SuperAdmin == false && employee.SuperUser == false ) ? "and fldCompanyID = {0}".Fill( employee.CompanyID ) : string.Empty ) ) )
                {
                    foreach( System.Data.DataRow dr in dt.Rows )
                    {
                        var key = ( (string) dr[0] ).Relax( false );
                        var value = (int) dr[1].Unbox();
                        if( !AccountNumberCache.ContainsKey( key ) )
                        {
                            AccountNumberCache.Add( key, value );
                        }
                    }
                }
            }

            if( CompanyNameCache == null )
            {
                CompanyNameCache = new Dictionary<string, int>();
                using( var dt = LinqLayer.Utility.DTable( companyNameContactIDQuery.Fill( ( employee.SuperAdmin == false && employee.SuperUser == false ) ? "and fldCompanyID = {0}".Fill( employee.CompanyID ) : string.Empty ) ) )
                {
                    foreach( System.Data.DataRow dr in dt.Rows )
                    {
                        var key = ( (string) dr[0] ).Relax( false );
                        var value = (int) dr[1].Unbox();
                        if( !CompanyNameCache.ContainsKey( key ) )
                        {
                            CompanyNameCache.Add( key, value );
                        }
                    }
                }
            }

            // Matches are tried in a fixed order: account number, then company name, then person
            // name. If "Smith" is both a company name and a contact's name, the company's contact
            // is returned. No match gives null.
            if( AccountNumberCache.ContainsKey( search ) )
            {
                return AccountNumberCache[search];
            }
            if( CompanyNameCache.ContainsKey( search ) )
            {
                return CompanyNameCache[search];
            }
            if( ContactNameCache.ContainsKey( search ) )
            {
                return ContactNameCache[search];
            }

            return null;
        }

        /// <summary>
        /// Answers from a dictionary of every contact with a non-blank company name, loaded on the
        /// first call. Contacts with blank company names are absent, which is what the exception
        /// message refers to.
        /// </summary>
        public static string GetCompanyName(int contactID)
        {
            if( ContactCache == null )
            {
                ContactCache = new Dictionary<int, string>();
                using( var dt = LinqLayer.Utility.DTable( contactIDCompanyNameQuery ) )
                {
                    foreach( System.Data.DataRow dr in dt.Rows )
                    {
                        ContactCache.Add( (int) dr[0].Unbox(), (string) dr[1] );
                    }
                }
            }

            if( ContactCache.ContainsKey( contactID ) )
            {
                return ContactCache[contactID];
            }
            throw new ArgumentException( "Contact [ID={0}] is invalid. Perhaps the company name (FileAs) is blank?".Fill( contactID ) );
        }

        public static List<int> GetContactIDsFromContactGroups(List<int> contactGroupsIDs)
        {
            // The IDs are joined into the IN list, so [3, 5] fills in as "in (3,5)". An empty list
            // produces "in ()", which SQL Server rejects.
            string noSQLInjectionString = ContactGroupSQL.Fill( String.Join( ",", contactGroupsIDs ) );

            List<int> contactIDList = new List<int>();
            using( System.Data.DataTable dtContactsIDs = LinqLayer.Utility.DTable( noSQLInjectionString ) )
            {
                foreach( System.Data.DataRow dr in dtContactsIDs.Rows )
                {
                    contactIDList.Add( (int) dr[0].Unbox() );
                }
            }

            return contactIDList.Distinct().ToList();//a contact could be in more than one contact group
        }

        /// <summary>
        /// Picks the black list or the white list of selected contacts. For each one it appends an
        /// insert into the temp table for its source, and sources without a case are skipped. The
        /// SQL template resolves alternate contacts and dependents to their owning contact. For
        /// example, alternate 7 owned by main contact 3, plus main 3 itself, yields the single ID
        /// 3. An empty list inserts nothing and returns an empty list.
        /// </summary>
        public static System.Collections.Generic.List<int> GetContactFilter(Models.EmployeeModel employee, bool blacklist)
        {
            string contactIDstring = string.Empty;
            foreach( LinqLayer.OMXSelectedContact con in ( blacklist ? employee.ExchangeMailBlackListContacts : employee.ExchangeMailWhiteListContacts ) )
            {
                switch( con.Source )
                {
                    case LinqLayer.Utility.OMXContactSource.Alt: contactIDstring += " insert into #altcontacts values (" + con.ID + ")"; break;
                    case LinqLayer.Utility.OMXContactSource.Main: contactIDstring += " insert into #contacts values (" + con.ID + ")"; break;
                    case LinqLayer.Utility.OMXContactSource.Dependent: contactIDstring += " insert into #dependents values (" + con.ID + ")"; break;
                }
            }

            string GetContactIDsWithEmailsSQLStringInjection = AlroLor.Module.OMXUtility.GetContactIDsWithEmailsSQLString.Fill( contactIDstring );

            List<int> contactIDs = new List<int>();
            using( System.Data.DataTable dt = LinqLayer.Utility.DTable( GetContactIDsWithEmailsSQLStringInjection ) )
            {
                foreach( System.Data.DataRow dr in dt.Rows )
                {
                    // A NULL ID becomes 0. Duplicates are skipped here as well as by the query's
                    // UNION.
                    var contactId = (int) dr[0].IfNull( 0 ).Unbox();
                    if( !contactIDs.Contains( contactId ) )
                    {
                        contactIDs.Add( contactId );
                    }
                }
            }

            return contactIDs;
        }

        public static string GetAppointmentFromSQLString(int employeeID)
        {
            // Don't use the logged in employee, they might not be authorized to see a network employee's calendar. Make sure the caller provides the right employee ID.
            return AppointmentFromSQLString.Fill( employeeID );
        }
        /// <summary>
        /// x &amp; (x - 1) clears the lowest set bit, so the result is non-zero only when two or
        /// more bits are set. Monday|Wednesday = 2|8 = 10, and 10 &amp; 9 = 8, so true. Monday
        /// alone: 2 &amp; 1 = 0, so false. Zero gives 0 &amp; -1 = 0, so false.
        /// </summary>
        public static bool HasMultipleFlags(this Enum source)
        {
            return ( Convert.ToInt32( source ) & Convert.ToInt32( source ) - 1 ) != 0;
        }

        #region EWS Conversion

        /// <summary>
        /// Starts from the recurrence's recorded exceptions. It then adds each event that is not
        /// already one of them and that differs from the master in contact, display text, location
        /// (null read as 0), notes, popup, priority or reminder. Each added event becomes an
        /// exception keyed by its own ScheduleBegin. The combined list is returned in OriginalDate
        /// order.
        /// </summary>
        public static List<Models.RecurrenceExceptionModel> GetOTRecurrenceExceptions(Data_Classes.RepeatingGroup repeatingGroup)
        {
            List<Models.RecurrenceExceptionModel> exceptions = repeatingGroup.RecurrenceModel.GetExceptions();
            Models.RepeatAppointmentModel master = repeatingGroup.Master;

            return exceptions.Union( repeatingGroup.RecurrenceModel.GetEvents().Where( x =>
            {
                // Occurrences that are already listed as exceptions are not added again
                if( exceptions.Select( y => y.Event ).Contains( x ) )
                {
                    return false;
                }
                // If the occurence was created under the context of the repeat appointment, it shouldn't be treated as an exception
                if( x.ContactID == master.ContactID
                    && x.DisplayAs == master.DisplayAs
                    && ( x.Location ?? 0 ) == master.LocationID
                    && x.Notes == master.Notes
                    && x.Popup == master.PopupOn
                    && x.Priority == master.Priority
                    && x.ReminderMinutes == master.ReminderMinutes )
                {
                    return false;
                }
                return true;
            } ).Select( x => new Models.RecurrenceExceptionModel( x, x.ScheduleBegin ) ) ).OrderBy( x => x.OriginalDate ).ToList();
        }

        /// <summary>
        /// GetEWSRecurrenceType throws for any pattern outside the six handled kinds, so every path
        /// through the switch assigns the model before Initialize is called. The model starts on
        /// the pattern's start date, combined by Time with the first occurrence's original start.
        /// </summary>
        public static Models.RecurrenceModel GetOTRecurrenceModel(Models.EWSAppointmentModel ewsMasterAppointment)
        {
            Models.RecurrenceModel repeatAppointmentRecurrenceModel = null;
            Microsoft.Exchange.WebServices.Data.Recurrence ewsRecurrencePattern = ewsMasterAppointment.Recurrence;
            Microsoft.Exchange.WebServices.Data.OccurrenceInfo ewsFirstOccurrence = ewsMasterAppointment.FirstOccurrence;

            OMXUtility.RecurrenceType recurrenceType = GetEWSRecurrenceType( ewsRecurrencePattern );

            // Construct the recurrence pattern
            switch( recurrenceType )
            {
                case OMXUtility.RecurrenceType.Daily:
                    repeatAppointmentRecurrenceModel = Models.RecurrenceModel.Daily(
                        ( (Microsoft.Exchange.WebServices.Data.Recurrence.IntervalPattern) ( (Microsoft.Exchange.WebServices.Data.Recurrence.DailyPattern) ewsRecurrencePattern ) ).Interval );
                    break;
                case OMXUtility.RecurrenceType.Monthly:
                    Microsoft.Exchange.WebServices.Data.Recurrence.MonthlyPattern ewsMonthlyRecurrencePattern = (Microsoft.Exchange.WebServices.Data.Recurrence.MonthlyPattern) ewsRecurrencePattern;
                    repeatAppointmentRecurrenceModel = Models.RecurrenceModel.Monthly( ewsMonthlyRecurrencePattern.DayOfMonth, ewsMonthlyRecurrencePattern.Interval );
                    break;
                case OMXUtility.RecurrenceType.MonthNth:
                    Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern ewsRelativeMonthlyPattern = (Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern) ewsRecurrencePattern;
                    // EWS day-of-week indexes run First through Last, and adding 1 turns them into
                    // instance numbers 1 to 5, with 5 meaning Last.
                    repeatAppointmentRecurrenceModel = Models.RecurrenceModel.MonthNth(
                        GetOTDayOfTheWeek( ewsRelativeMonthlyPattern.DayOfTheWeek ), ( (int) ewsRelativeMonthlyPattern.DayOfTheWeekIndex ) + 1, ewsRelativeMonthlyPattern.Interval );
                    break;
                case OMXUtility.RecurrenceType.Weekly:
                    Microsoft.Exchange.WebServices.Data.Recurrence.WeeklyPattern ewsWeeklyPattern = (Microsoft.Exchange.WebServices.Data.Recurrence.WeeklyPattern) ewsRecurrencePattern;
                    repeatAppointmentRecurrenceModel = Models.RecurrenceModel.Weekly(
                        GetOTDaysOfWeekMask( ewsWeeklyPattern.DaysOfTheWeek ), Math.Max( ewsWeeklyPattern.Interval, 1 ) );//Have to force non-zero or model will fail, but the db allows it.
                    break;
                case OMXUtility.RecurrenceType.Yearly:
                    Microsoft.Exchange.WebServices.Data.Recurrence.YearlyPattern ewsYearlyPattern = (Microsoft.Exchange.WebServices.Data.Recurrence.YearlyPattern) ewsRecurrencePattern;
                    // The yearly pattern's own interval is not read. ewsYearlyInterval is used
                    // instead.
                    repeatAppointmentRecurrenceModel = Models.RecurrenceModel.Yearly( (int) ewsYearlyPattern.Month, ewsYearlyPattern.DayOfMonth, ewsYearlyInterval );
                    break;
                case OMXUtility.RecurrenceType.YearNth:
                    Microsoft.Exchange.WebServices.Data.Recurrence.RelativeYearlyPattern ewsRelativeYearlyPattern = (Microsoft.Exchange.WebServices.Data.Recurrence.RelativeYearlyPattern) ewsRecurrencePattern;
                    repeatAppointmentRecurrenceModel = Models.RecurrenceModel.YearNth(
                        (int) ewsRelativeYearlyPattern.Month, GetOTDayOfTheWeek( ewsRelativeYearlyPattern.DayOfTheWeek ), ( (int) ewsRelativeYearlyPattern.DayOfTheWeekIndex ) + 1, ewsYearlyInterval );
                    break;
            }

            // Initialize it to start where the first occurrence begins
            DateTime originalFirstOccurrenceStart = ewsFirstOccurrence.OriginalStart;
            // Duration() makes the span positive even if End precedes Start. A 09:00 to 10:30
            // occurrence gives 90.
            int ewsDuration = (int) ( ewsFirstOccurrence.End - ewsFirstOccurrence.Start ).Duration().TotalMinutes;

            // A span of exactly 1440 minutes, a whole day, is stored as duration 0. Any other span
            // is stored as-is.
            repeatAppointmentRecurrenceModel.Initialize( ewsRecurrencePattern.StartDate.Time( originalFirstOccurrenceStart ), ewsDuration == 1440 ? 0 : ewsDuration );

            return repeatAppointmentRecurrenceModel;
        }
        /// <summary>
        /// Maps the EWS pattern class to RecurrenceType. Any other class throws, and so does a null
        /// recurrence, because null fails every is test.
        /// </summary>
        public static OMXUtility.RecurrenceType GetEWSRecurrenceType(Microsoft.Exchange.WebServices.Data.Recurrence ewsRecurrence)
        {
            // Recurrence Type
            if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.DailyPattern )
            {
                return OMXUtility.RecurrenceType.Daily;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.WeeklyPattern )
            {
                return OMXUtility.RecurrenceType.Weekly;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.MonthlyPattern )
            {
                return OMXUtility.RecurrenceType.Monthly;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern )
            {
                return OMXUtility.RecurrenceType.MonthNth;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.YearlyPattern )
            {
                return OMXUtility.RecurrenceType.Yearly;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.RelativeYearlyPattern )
            {
                return OMXUtility.RecurrenceType.YearNth;
            }
            else
            {
                throw new Exception( "EWS recurrence pattern has unknown RecurrenceType: {0}.".Fill( ewsRecurrence ) );
            }
        }
        /// <summary>
        /// ORs in one bit per named day found in the collection. Monday, Wednesday and Friday give
        /// 2|8|32 = 42. Group values such as Weekday match none of the seven checks, and an empty
        /// collection gives 0.
        /// </summary>
        public static OMXUtility.DaysOfWeek GetOTDaysOfWeekMask(Microsoft.Exchange.WebServices.Data.DayOfTheWeekCollection ewsDaysOfTheWeek)
        {
            // Days Of Week
            OMXUtility.DaysOfWeek daysOfWeekMask = 0;
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Sunday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Sunday;
            }
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Monday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Monday;
            }
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Tuesday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Tuesday;
            }
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Wednesday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Wednesday;
            }
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Thursday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Thursday;
            }
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Friday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Friday;
            }
            if( ewsDaysOfTheWeek.Contains( Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Saturday ) )
            {
                daysOfWeekMask |= OMXUtility.DaysOfWeek.Saturday;
            }

            return daysOfWeekMask;
        }
        /// <summary>
        /// Returns the single matching day bit. Values that are not one specific day, such as Day,
        /// Weekday or WeekendDay, fall to the default and give 0.
        /// </summary>
        public static OMXUtility.DaysOfWeek GetOTDayOfTheWeek(Microsoft.Exchange.WebServices.Data.DayOfTheWeek ewsDayOfTheWeek)
        {
            // Weekdays
            OMXUtility.DaysOfWeek weekDays = 0;
            switch( ewsDayOfTheWeek )
            {
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Sunday:
                    return weekDays |= OMXUtility.DaysOfWeek.Sunday;
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Monday:
                    return weekDays |= OMXUtility.DaysOfWeek.Monday;
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Tuesday:
                    return weekDays |= OMXUtility.DaysOfWeek.Tuesday;
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Wednesday:
                    return weekDays |= OMXUtility.DaysOfWeek.Wednesday;
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Thursday:
                    return weekDays |= OMXUtility.DaysOfWeek.Thursday;
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Friday:
                    return weekDays |= OMXUtility.DaysOfWeek.Friday;
                case Microsoft.Exchange.WebServices.Data.DayOfTheWeek.Saturday:
                    return weekDays |= OMXUtility.DaysOfWeek.Saturday;
                default:
                    return weekDays;
            }
        }
        /// <summary>
        /// Checks first the fields every pattern shares: type, pattern start date, interval,
        /// duration and first-occurrence time of day. Only then does it check the type-specific
        /// fields. ewsDuration is compared directly with otRecurrence.Duration, which
        /// GetOTRecurrenceModel stores as 0 for a 1440-minute span, so the caller's value must
        /// follow that same rule to match.
        /// </summary>
        public static bool IsRecurrenceMatch(Models.RecurrenceModel otRecurrence, Microsoft.Exchange.WebServices.Data.Recurrence ewsRecurrence, Microsoft.Exchange.WebServices.Data.OccurrenceInfo ewsFirstOccurrence, int ewsDuration)
        {
            OMXUtility.RecurrenceType ewsRecurrenceDuration = GetEWSRecurrenceType( ewsRecurrence );

            if( ( ewsRecurrenceDuration != otRecurrence.RecurrenceType
                  || ewsRecurrence.StartDate.Date != otRecurrence.PatternStart
                  || GetEWSInterval( ewsRecurrence ) != otRecurrence.Interval
                  || ewsDuration != otRecurrence.Duration
                  || ewsFirstOccurrence.OriginalStart.TimeOfDay != otRecurrence.TimeOfDay ) == true )
            {
                return false;
            }

            switch( ewsRecurrenceDuration )
            {
                case RecurrenceType.Daily:
                    // Check for dupliacate after it has been determined that the both patterns are daily
                    return true;
                case RecurrenceType.Monthly:
                    // Check for dupliacate after it has been determined that the both patterns are monthly
                    return ( ( Microsoft.Exchange.WebServices.Data.Recurrence.MonthlyPattern) ewsRecurrence ).DayOfMonth == otRecurrence.Day;
                case RecurrenceType.MonthNth:
                    // Check for dupliacate after it has been determined that the both patterns are MonthNth
                    Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern monthNthPattern = ( Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern ) ewsRecurrence;
                    // The EWS day is turned into a day bit and the index into an instance number 1
                    // to 5, the same conversions GetOTRecurrenceModel applies, so a model built
                    // from this pattern compares equal.
                    return GetOTDayOfTheWeek( monthNthPattern.DayOfTheWeek ) == otRecurrence.WeekDays
                        && (int) monthNthPattern.DayOfTheWeekIndex + 1 == otRecurrence.Instance;
                case RecurrenceType.Weekly:
                    // Check for dupliacate after it has been determined that the both patterns are weekly
                    return GetOTDaysOfWeekMask( ( (Microsoft.Exchange.WebServices.Data.Recurrence.WeeklyPattern) ewsRecurrence ).DaysOfTheWeek ) == otRecurrence.WeekDays;
                case RecurrenceType.Yearly:
                    // Check for dupliacate after it has been determined that the both patterns are yearly
                    Microsoft.Exchange.WebServices.Data.Recurrence.YearlyPattern yearlyPattern = ( (Microsoft.Exchange.WebServices.Data.Recurrence.YearlyPattern) ewsRecurrence );
                    return yearlyPattern.DayOfMonth == otRecurrence.Day && (int) yearlyPattern.Month == otRecurrence.Month;
                case RecurrenceType.YearNth:
                    // Check for dupliacate after it has been determined that the both patterns are YearNth
                    Microsoft.Exchange.WebServices.Data.Recurrence.RelativeYearlyPattern yearNthPattern = ( Microsoft.Exchange.WebServices.Data.Recurrence.RelativeYearlyPattern ) ewsRecurrence;
                    return GetOTDayOfTheWeek( yearNthPattern.DayOfTheWeek ) == otRecurrence.WeekDays
                           && (int) yearNthPattern.DayOfTheWeekIndex + 1 == otRecurrence.Instance
                           && (int) yearNthPattern.Month == otRecurrence.Month;
                default:
                    return false;
            }
        }
        /// <summary>
        /// Returns the pattern's own interval for the daily, weekly and monthly kinds, and
        /// ewsYearlyInterval for both yearly kinds. Anything else, including null, gives 0.
        /// </summary>
        public static int GetEWSInterval(Microsoft.Exchange.WebServices.Data.Recurrence ewsRecurrence)
        {
            int interval = 0;
            if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.DailyPattern )
            {
                interval = ( (Microsoft.Exchange.WebServices.Data.Recurrence.DailyPattern) ewsRecurrence ).Interval;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.WeeklyPattern )
            {
                interval = ( (Microsoft.Exchange.WebServices.Data.Recurrence.WeeklyPattern) ewsRecurrence ).Interval;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.MonthlyPattern )
            {
                interval = ( (Microsoft.Exchange.WebServices.Data.Recurrence.MonthlyPattern) ewsRecurrence ).Interval;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern )
            {
                interval = ( (Microsoft.Exchange.WebServices.Data.Recurrence.RelativeMonthlyPattern) ewsRecurrence ).Interval;
            }
            else if( ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.YearlyPattern || ewsRecurrence is Microsoft.Exchange.WebServices.Data.Recurrence.RelativeYearlyPattern )
            {
                interval = ewsYearlyInterval;
            }

            return interval;
        }

        #endregion

        #region Call ToDo One Task Overview

        public static Data_Classes.TaskDetails GetTaskDetails(String subject)
        {
            Data_Classes.TaskDetails task = new Data_Classes.TaskDetails();

            string processSubject = subject.Relax( true );

            if( processSubject.ToLower().StartsWith( "call:" ) )
            {
                task.Type = OMXUtility.TaskType.Call;
                processSubject = processSubject.Substring( 5 );
            }
            else if( processSubject.ToLower().StartsWith( "todo:" ) )
            {
                task.Type = OMXUtility.TaskType.ToDo;
                processSubject = processSubject.Substring( 5 );
            }
            else if( processSubject.ToLower().StartsWith( "assign:" ) )
            {
                task.Type = OMXUtility.TaskType.ProjectAssignment;
                processSubject = processSubject.Substring( 7 );
            }
            else
            {
                task.Type = OMXUtility.TaskType.ToDo;
            }

            // IndexOf finds the first tilde, so any later tildes stay in the subject.
            int tildaIndex = processSubject.IndexOf( "~" );
            if( tildaIndex > -1 )
            {
                task.Contact = processSubject.Substring( 0, tildaIndex ).Trim();
                task.Subject = processSubject.Substring( tildaIndex + 1 ).Trim();
            }
            else
            {
                task.Contact = processSubject.Trim();
                task.Subject = processSubject.Trim();
            }

            return task;
        }

        /// <summary>
        /// Collects labeled lines for the given task and joins them with HTMLLineBreak. taskSource
        /// must be the model class matching taskType, or the cast throws. The Contact, Phone,
        /// Project, Type and Location lines are output only; none of the Extract methods read them
        /// back. The checklist is always appended, and its absence throws.
        /// </summary>
        public static string GenerateEWSTaskBody(object taskSource, int taskID, TaskType taskType, Models.EmployeeModel employee)
        {
            List<string> body = new List<string>();
            Func<bool, string> yesNo = value => value ? "Yes" : "No";
            Action addBlankLine = () => body.Add( "" );
            // A null value is written as an empty string, giving for example "Phone: ".
            Action<string, string> addPair = ( label, value ) => body.Add( label.Trim() + ": " + value.IfNull( "" ).Trim() );
            // Writes the label alone on one line and the value on the next. A trailing blank line
            // is added only when the value is non-empty. ExtractEWSBody reads everything up to the
            // next label back into the same field.
            Action<string, string> addMultiLinePair = ( label, value ) =>
            {
                value = value.IfNull( "" ).Trim();
                body.Add( label.Trim() + ":" );
                body.Add( value );
                if( value.HasValue() )
                {
                    // Only add an extra line if the user entered something
                    body.Add( "" );
                }
            };
            Action addCheckListPairs = () =>
            {
                LinqLayer.CheckListManager checkListManager = null;
                switch( taskType )
                {
                    case TaskType.Call:
                        checkListManager = ( (Models.CallModel) taskSource ).CheckListItems;
                        break;
                    case TaskType.ToDo:
                        checkListManager = ( (Models.ToDoModel) taskSource ).CheckListItems;
                        break;
                    case TaskType.ProjectAssignment:
                        checkListManager = ( (Models.ProjectAssignmentModel) taskSource ).AssignmentCheckListManager;
                        break;
                }

                // Also reached for a taskType outside the three cases, since checkListManager then
                // stays null.
                if( checkListManager == null )
                {
                    throw new InvalidOperationException( "Item [ID={0}, IDSource={1}] does not have a checklist.".Fill( taskID, taskType ) );
                }

                body.Add( "{0}:".Fill( Checklist ) );

                foreach( LinqLayer.CheckList item in checkListManager )
                {
                    if( employee.ExchangeTaskUseUnicodeCheckboxes )
                    {
                        // Each item is written as a box followed by a space and its description,
                        // for example "[x] Send quote" or "[] Send quote". The parsers rely on
                        // that whitespace after the box and on an exact description match.
                        body.Add( "{0} {1}".Fill( item.Completed ? CHECKED : UNCHECKED, item.Description ) );
                    }
                    else
                    {
                        // Uses old style boxes
                        body.Add( "[{0}] {1}".Fill( item.Completed ? "x" : "", item.Description ) );
                    }
                }
            };

            switch( taskType )
            {
                case OMXUtility.TaskType.Call:
                    Models.CallModel call = (Models.CallModel) taskSource;
                    addPair( Contact, call.CallFrom );
                    addPair( Phone, call.PhoneNumber );
                    addPair( Project, call.CallProjectString );
                    addPair( Type, call.EventTypeDescription );

                    addBlankLine();

                    addMultiLinePair( Notes, call.Notes );
                    addMultiLinePair( Results, call.Results );

                    addPair( ReturnedYourCall, yesNo( call.ReturnedYourCall ) );
                    addPair( CameToSeeYou, yesNo( call.CameToSeeYou ) );
                    addPair( WantsToSeeYou, yesNo( call.WantsToSeeYou ) );
                    addPair( WillCallAgain, yesNo( call.WillCallagain ) );
                    addPair( PleaseCall, yesNo( call.PleaseCall ) );
                    addPair( Telephoned, yesNo( call.Telephoned ) );
                    addPair( OutgoingCall, yesNo( call.OutGoing ) );

                    addBlankLine();
                    break;
                case OMXUtility.TaskType.ToDo:
                    Models.ToDoModel todo = (Models.ToDoModel) taskSource;
                    addPair( Contact, todo.ToDoFor );
                    addPair( Phone, todo.PhoneNumber );
                    addPair( Project, todo.ProjectString );
                    addPair( Type, todo.EventTypeDescription );

                    addBlankLine();

                    addMultiLinePair( Notes, todo.Notes );
                    addMultiLinePair( Results, todo.Results );
                    break;
                case OMXUtility.TaskType.ProjectAssignment:
                    Models.ProjectAssignmentModel assignment = (Models.ProjectAssignmentModel) taskSource;
                    addPair( Location, assignment.LocationDesc );

                    addMultiLinePair( Notes, assignment.Note );
                    break;
            }

            // Runs after the type-specific lines, so Checklist is always the last section. As a
            // multi-line section, it extends to the end of the body when parsed.
            addCheckListPairs();

            return body.Join( HTMLLineBreak );
        }

        /// <summary>
        /// Copies the edited body fields back onto the call. Results is always overwritten, and
        /// becomes "" when its label is missing. The yes/no fields change only on a recognizable
        /// answer. Checklist items whose descriptions appear in the body are flipped to the state
        /// shown; the others are left alone.
        /// </summary>
        public static void ExtractCallDetailsFromEWSBody(string ewsBodyText, LinqLayer.Calls callToUpdate)
        {
            // Only "yes" or "no", trimmed and ignoring case, call the setter. Anything else,
            // including the "" returned for a missing label, leaves the field unchanged.
            Action<string, Action<bool>> setYesOrNo = ( value, setter ) =>
            {
                if( value.ToLower().Trim() == "yes" )
                {
                    setter( true );
                }
                else if( value.ToLower().Trim() == "no" )
                {
                    setter( false );
                }
            };
            // Each line is tested against the checked pattern: an optional "[", x, X or the
            // CHECKED character, an optional "]", then whitespace. A line that fails is tried
            // against the unchecked pattern, where the box and both brackets are optional. "[ ]
            // Send quote" and "[] Send quote" both reduce to "Send quote". A line matching neither
            // pattern keeps its whole text, which is then matched against item descriptions. Only
            // the first item with an exactly equal description is changed.
            Action<string, LinqLayer.CheckListManager> detectCompletedItems = ( source, items ) =>
            {
                foreach( string line in System.Text.RegularExpressions.Regex.Split( source, System.Environment.NewLine ) )
                {
                    string processedLine = line.Trim();
                    string checkedRegex = "^\\[?\\s*(x|X|{0})\\]?\\s+".Fill( CHECKED );
                    string uncheckedRegex = "^\\[?\\s*{0}?\\]?\\s+".Fill( UNCHECKED );

                    if( System.Text.RegularExpressions.Regex.IsMatch( processedLine, checkedRegex ) )
                    {
                        string description = System.Text.RegularExpressions.Regex.Replace( processedLine, checkedRegex, "" ).Trim();
                        LinqLayer.CheckList checkItem = items.FirstOrDefault( x => x.Description == description );
                        if( checkItem != null && checkItem.Completed == false )
                        {
                            checkItem.Completed = true;
                        }
                    }
                    else
                    {
                        string description = System.Text.RegularExpressions.Regex.Replace( processedLine, uncheckedRegex, "" ).Trim();
                        LinqLayer.CheckList checkItem = items.FirstOrDefault( x => x.Description == description );
                        if( checkItem != null && checkItem.Completed == true )
                        {
                            checkItem.Completed = false;
                        }
                    }
                }
            };

            bool foundMatchedLines;
            Dictionary<string, string> parsedBody = ExtractEWSBody(
                    ewsBodyText,
                    out foundMatchedLines,
                    new Section { Label = Notes, MultiLine = true },
                    new Section { Label = Results, MultiLine = true },
                    new Section { Label = ReturnedYourCall },
                    new Section { Label = CameToSeeYou },
                    new Section { Label = WantsToSeeYou },
                    new Section { Label = WillCallAgain },
                    new Section { Label = PleaseCall },
                    new Section { Label = Telephoned },
                    new Section { Label = OutgoingCall },
                    new Section { Label = Checklist, MultiLine = true }
                );

            // Set only when at least one known label was found anywhere in the body. In that case
            // Notes becomes "" when the Notes label itself is absent.
            if( foundMatchedLines )
            {
                callToUpdate.Notes = parsedBody[Notes];
            }
            else
            {
                // appointment was created in outlook, but the note went through the normal flow
                callToUpdate.Notes = ewsBodyText;//If we didn't find a note label, the whole thing is probably a note
            }
            callToUpdate.Results = parsedBody[Results];

            setYesOrNo( parsedBody[ReturnedYourCall], x => callToUpdate.ReturnedYourCall = x );
            setYesOrNo( parsedBody[CameToSeeYou], x => callToUpdate.CameToSeeYou = x );
            setYesOrNo( parsedBody[WantsToSeeYou], x => callToUpdate.WantsToSeeYou = x );
            setYesOrNo( parsedBody[WillCallAgain], x => callToUpdate.WillCallagain = x );
            setYesOrNo( parsedBody[PleaseCall], x => callToUpdate.PleaseCall = x );
            setYesOrNo( parsedBody[Telephoned], x => callToUpdate.Telephoned = x );
            setYesOrNo( parsedBody[OutgoingCall], x => callToUpdate.OutGoing = x );

            detectCompletedItems( parsedBody[Checklist], callToUpdate.CheckListItems );
        }

        /// <summary>
        /// Same flow as ExtractCallDetailsFromEWSBody, limited to notes, results and checklist. The
        /// checklist lines follow the same matching rules.
        /// </summary>
        public static void ExtractToDoDetailsFromEWSBody(string ewsBodyText, LinqLayer.ToDo todoToUpdate)
        {
            Action<string, LinqLayer.CheckListManager> detectCompletedItems = ( source, items ) =>
            {
                foreach( string line in System.Text.RegularExpressions.Regex.Split( source, System.Environment.NewLine ) )
                {
                    string processedLine = line.Trim();
                    string checkedRegex = "^\\[?\\s*(x|X|{0})\\]?\\s+".Fill( CHECKED );
                    string uncheckedRegex = "^\\[?\\s*{0}?\\]?\\s+".Fill( UNCHECKED );

                    if( System.Text.RegularExpressions.Regex.IsMatch( processedLine, checkedRegex ) )
                    {
                        string description = System.Text.RegularExpressions.Regex.Replace( processedLine, checkedRegex, "" ).Trim();
                        LinqLayer.CheckList checkItem = items.FirstOrDefault( x => x.Description == description );
                        if( checkItem != null && checkItem.Completed == false )
                        {
                            checkItem.Completed = true;
                        }
                    }
                    else
                    {
                        string description = System.Text.RegularExpressions.Regex.Replace( processedLine, uncheckedRegex, "" ).Trim();
                        LinqLayer.CheckList checkItem = items.FirstOrDefault( x => x.Description == description );
                        if( checkItem != null && checkItem.Completed == true )
                        {
                            checkItem.Completed = false;
                        }
                    }
                }
            };

            bool foundMatchedLines;
            Dictionary<string, string> parsedBody = ExtractEWSBody(
                    ewsBodyText,
                    out foundMatchedLines,
                    new Section { Label = Notes, MultiLine = true },
                    new Section { Label = Results, MultiLine = true },
                    new Section { Label = Checklist, MultiLine = true }
                );

            if( foundMatchedLines )
            {
                todoToUpdate.Notes = parsedBody[Notes];
            }
            else
            {
                // appointment was created in outlook, but the note went through the normal flow
                todoToUpdate.Notes = ewsBodyText;//If we didn't find a note label, the whole thing is probably a note
            }
            // Overwritten even when the Results label is missing, in which case it becomes "".
            todoToUpdate.Results = parsedBody[Results];

            detectCompletedItems( parsedBody[Checklist], todoToUpdate.CheckListItems );
        }

        /// <summary>
        /// Same flow for a project assignment, which carries only a note and a checklist. The note
        /// is written to Note.
        /// </summary>
        public static void ExtractProjectAssignmentDetailsFromEWSBody(string ewsBodyText, LinqLayer.ProjectAssignment assignmentToUpdate)
        {
            Action<string, LinqLayer.CheckListManager> detectCompletedItems = ( source, items ) =>
            {
                foreach( string line in System.Text.RegularExpressions.Regex.Split( source, System.Environment.NewLine ) )
                {
                    string processedLine = line.Trim();
                    string checkedRegex = "^\\[?\\s*(x|X|{0})\\]?\\s+".Fill( CHECKED );
                    string uncheckedRegex = "^\\[?\\s*{0}?\\]?\\s+".Fill( UNCHECKED );

                    if( System.Text.RegularExpressions.Regex.IsMatch( processedLine, checkedRegex ) )
                    {
                        string description = System.Text.RegularExpressions.Regex.Replace( processedLine, checkedRegex, "" ).Trim();
                        LinqLayer.CheckList checkItem = items.FirstOrDefault( x => x.Description == description );
                        if( checkItem != null && checkItem.Completed == false )
                        {
                            checkItem.Completed = true;
                        }
                    }
                    else
                    {
                        string description = System.Text.RegularExpressions.Regex.Replace( processedLine, uncheckedRegex, "" ).Trim();
                        LinqLayer.CheckList checkItem = items.FirstOrDefault( x => x.Description == description );
                        if( checkItem != null && checkItem.Completed == true )
                        {
                            checkItem.Completed = false;
                        }
                    }
                }
            };

            bool foundMatchedLines;
            Dictionary<string, string> parsedBody = ExtractEWSBody(
                    ewsBodyText,
                    out foundMatchedLines,
                    new Section { Label = Notes, MultiLine = true },
                    new Section { Label = Checklist, MultiLine = true }
                );

            if( foundMatchedLines )
            {
                assignmentToUpdate.Note = parsedBody[Notes];
            }
            else
            {
                // appointment was created in outlook, but the note went through the normal flow
                assignmentToUpdate.Note = ewsBodyText;//If we didn't find a note label, the whole thing is probably a note
            }

            detectCompletedItems( parsedBody[Checklist], assignmentToUpdate.AssignmentCheckListManager );
        }

        /// <summary>
        /// Cuts the body into labeled sections. A line whose trimmed text starts with a label plus
        /// ":" (ignoring case) opens that section and closes any multi-line section still being
        /// collected. A multi-line section then gathers every unlabeled line until the next label
        /// or the end of the text. Unlabeled lines outside such a section are dropped. Labels
        /// missing from the body map to "". For example, "Notes:", "Left msg", "Will call again:
        /// Yes" gives Notes "Left msg" and Will call again "Yes".
        /// </summary>
        private static Dictionary<string, string> ExtractEWSBody(string body, out bool FoundMatchedLines, params Section[] sections)
        {
            FoundMatchedLines = false;
            // Every requested label is pre-filled with "", so callers can index parsedBody without
            // checking for keys. Passing the same label twice would make ToDictionary throw.
            Dictionary<string, string> parsedSections = sections.ToDictionary( x => x.Label, x => "" );
            // Splits on Environment.NewLine used as a regex pattern, so only that exact line break
            // separates lines. A null body is treated as empty.
            string[] lines = System.Text.RegularExpressions.Regex.Split( body.IfNull( string.Empty ), System.Environment.NewLine );

            string multiLineValue = null;
            bool lineMatched = false;
            Section currentSection = null;

            foreach( string line in lines )
            {
                foreach( Section section in sections )
                {
                    // Sections are tried in the order given, and the first match wins. A repeated
                    // label later in the body overwrites the earlier value.
                    if( line.Trim().ToLower().StartsWith( section.Label.ToLower() + ":" ) )
                    {
                        FoundMatchedLines = true;

                        // Close the multi line section that was being collected
                        if( multiLineValue != null )
                        {
                            parsedSections[currentSection.Label] = multiLineValue.Trim();
                            multiLineValue = null;
                            currentSection = null;
                        }

                        if( section.MultiLine )
                        {
                            System.Text.RegularExpressions.Regex labelRegex = new System.Text.RegularExpressions.Regex( section.Label + ":", System.Text.RegularExpressions.RegexOptions.IgnoreCase );
                            // Removes only the first occurrence of the label text. Whatever
                            // follows it on the same line becomes the start of the value.
                            multiLineValue = labelRegex.Replace( line, "", 1 );
                            currentSection = section;
                        }
                        else
                        {
                            // The labels contain no colon, so the first colon is the one after the
                            // label, and the rest of the line is the value.
                            parsedSections[section.Label] = line.Substring( line.IndexOf( ':' ) + 1 ).Trim();
                        }

                        lineMatched = true;
                        break;
                    }
                }

                // Unlabeled lines are kept only while a multi-line section is open. They are
                // joined with Environment.NewLine and trimmed when the section closes.
                if( !lineMatched )
                {
                    if( multiLineValue != null )
                    {
                        multiLineValue = multiLineValue + System.Environment.NewLine + line;
                    }
                }
                else
                {
                    // The flag is reset so the next line starts unmatched.
                    lineMatched = false;
                }
            }

            // Closes a multi-line section that runs to the end of the text, such as Checklist,
            // which GenerateEWSTaskBody always writes last.
            if( multiLineValue != null && currentSection != null )
            {
                parsedSections[currentSection.Label] = multiLineValue.Trim();
            }

            return parsedSections;
        }

        #endregion

        #region Labels

        /// <summary>
        /// Separator used to join the lines of a generated task body.
        /// </summary>
        public const string HTMLLineBreak = "<br>";
        /// <summary>
        /// These texts are both written by GenerateEWSTaskBody and matched by the Extract methods.
        /// Changing one makes bodies written with the old text unreadable.
        /// </summary>
        public const string Contact = "Contact";
        public const string Phone = "Phone";
        public const string Project = "Project";
        public const string Type = "Type";
        public const string Checklist = "Checklist";
        public const string Notes = "Notes";
        public const string Results = "Results";
        public const string ReturnedYourCall = "Returned your call";
        public const string CameToSeeYou = "Came to see you";
        public const string WantsToSeeYou = "Wants to see you";
        public const string WillCallAgain = "Will call again";
        public const string PleaseCall = "Please call";
        public const string Telephoned = "Telephoned";
        public const string OutgoingCall = "Outgoing call";
        public const string Location = "Location";

        #endregion

        #region Regex Strings

        /// <summary>
        /// Matches a single ASCII letter.
        /// </summary>
        public const string middleInitialRegex = @"[a-zA-Z]";
        public const string addressLine1Regex = @"(.+)";
        /// <summary>
        /// Because . does not cross line breaks, this captures the line that follows the first
        /// line. For example, "first line\nsecond line" captures "second line".
        /// </summary>
        public const string addressLine2Regex = @".+\n(.+)";
        /// <summary>
        /// Accepts an optional "+digits " country code, an optional area code written as three
        /// digits followed by "-", "." or a space, or in parentheses with an optional space, then
        /// three digits, "-" or ".", and four digits. "(555) 123-4567" matches; "555 123 4567" does
        /// not, because the last separator must be "-" or ".".
        /// </summary>
        public const string workPhoneRegex = @"(?:\+[0-9]+ )?(?:[0-9]{3}(?:-|\.| )|\([0-9]{3}\) ?)?[0-9]{3}(?:-|\.)[0-9]{4}";
        /// <summary>
        /// Captures the digits after four commas. "555-1234,,,,12" captures "12".
        /// </summary>
        public const string workExtensionRegex = @",,,,([0-9]+)";

        #endregion

        #region OT Link

        /// <summary>
        /// Every prefix ends with '-', which GetOTIDFromLinkID uses to find where the numeric ID
        /// begins.
        /// </summary>
        public const string MainOTContactLinkPrefix = "OTMain-";
        public const string AltOTContactLinkPrefix = "OTAlt-";
        public const string DepOTContactLinkPrefix = "OTDep-";
        public const string OTAppointmentLinkPrefix = "OTApt-";
        public const string OTRepeatAppointmentLinkPrefix = "OTRpeatApt-";
        public const string CallTaskLinkPrefix = "OTCall-";
        public const string ToDoTaskLinkPrefix = "OTToDo-";
        public const string ProjectAssignmentTaskLinkPrefix = "OTProjectAssignment-";

        #endregion

        #region Nested type: Section

        /// <summary>
        /// Drops all five caches so that the next lookups reload from the database. This is also
        /// the only way to have FindOTContact apply a different employee's company filter.
        /// </summary>
        public static void ResetCaches()
        {
            unspecifiedIDCache = null;
            AccountNumberCache = null;
            CompanyNameCache = null;
            ContactNameCache = null;
            ContactCache = null;
        }
        /// <summary>
        /// One label for ExtractEWSBody to look for. MultiLine decides whether the value ends at
        /// the end of the label's line or extends to the next label.
        /// </summary>
        private class Section
        {
            #region Public Properties

            public string Label { get; set; }
            public bool MultiLine { get; set; }

            #endregion
        }

        #endregion

        #region Nested type: AppointmentType

        public enum AppointmentType
        {
            OTAppointmentModel = 0,
            EWSAppointmentModel = 1,
            RepeatAppointmentModel = 2,
        }
        #endregion

        #region Nested type: ContactImageSoruce

        public enum ContactImageSoruce
        {
            NO_SOURCE = 0,
            FACEBOOK = 1,
            TWITTER = 2,
            LINKEDIN = 3,
        }
        #endregion

        #region Nested type: ContactType

        public enum ContactType
        {
            None = 0,
            OTMain = 1,
            OTAlternate = 2,
            OTDependent = 3,
            EWS = 4,
        }
        #endregion
        #region Nested type: DaysOfWeek

        /// <summary>
        /// Each day is a distinct power of two, so any set of days combines into one mask, for
        /// example Sunday|Saturday = 65. HasMultipleFlags tests whether a mask holds more than one
        /// day.
        /// </summary>
        [Flags]
        public enum DaysOfWeek
        {
            Sunday = 1,
            Monday = 2,
            Tuesday = 4,
            Wednesday = 8,
            Thursday = 16,
            Friday = 32,
            Saturday = 64,
        }
        #endregion
        #region Nested type: FolderType

        public enum FolderType
        {
            Contacts,
            Calendar,
            Mail,
            Tasks
        }
        #endregion
        #region Nested type: Priority

        /// <summary>
        /// Lower numbers are more urgent, from Urgent = 1 to FYI = 5.
        /// </summary>
        public enum Priority
        {
            Urgent = 1,
            Important = 2,
            Normal = 3,
            BelowNormal = 4,
            FYI = 5,
        }
        #endregion
        #region Nested type: RecurrenceType

        /// <summary>
        /// No member uses the value 4. IsRecurrenceMatch compares these values with the model's
        /// RecurrenceType.
        /// </summary>
        public enum RecurrenceType
        {
            Daily = 0,
            Weekly = 1,
            Monthly = 2,
            MonthNth = 3,
            Yearly = 5,
            YearNth = 6,
        }
        #endregion
        #region Nested type: TaskType

        /// <summary>
        /// GetTaskDetails sets this from the subject prefix. GenerateEWSTaskBody uses it to choose
        /// which model class to cast taskSource to.
        /// </summary>
        public enum TaskType
        {
            Call,
            ToDo,
            ProjectAssignment
        }
        #endregion
        #endregion


    }
}
