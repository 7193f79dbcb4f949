using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Domain
{
    /// <summary>
    /// Firm details returned in the firm field of a realm lookup.
    /// </summary>
    public class FirmInfo
    {
        private string _entityId;
        private string _realmId;
        private FirmNames _names;

        /// <summary>
        /// EntityId of the firm
        /// </summary>
        public string entityId
        {
            get { return _entityId; }
            set { _entityId = value; }
        }

        /// <summary>
        /// RealmId of the firm
        /// </summary>
        public string realmId
        {
            get { return _realmId; }
            set { _realmId = value; }
        }

        /// <summary>
        /// Name information about the firm
        /// </summary>
        public FirmNames names
        {
            get { return _names; }
            set { _names = value; }
        }
    }

    /// <summary>
    /// Both name lists are created on first read, so callers never see null from the getters.
    /// </summary>
    public class FirmNames
    {
        private List<string> _primary;

        private List<string> _aliases;

        /// <summary>
        /// The primary name of the firm
        /// </summary>
        public List<string> primary
        {
            get
            {
                //Return a list object if the _primary object has not been initialized.
                if (_primary == null)
                {
                    // Lazily created so callers can add names without a null check; assigning null
                    // through the setter is undone on the next read.
                    _primary = new List<string>();
                }

                return _primary;
            }

            set { _primary = value; }
        }

        /// <summary>
        /// The aliases for the name of the firm.
        /// </summary>
        public List<string> aliases
        {
            get
            {
                //Return a list object if the _aliases object has not been initialized.
                if (_aliases == null)
                {
                    _aliases = new List<string>();
                }

                return _aliases;
            }

            set { _aliases = value; }
        }
    }

    /// <summary>
    /// A realm a firm may be linked to; displayName is a list, not a single string.
    /// </summary>
    public class Realm
    {
        private List<string> _displayName;

        private string _realmId;

        /// <summary>
        /// The name displayed to the user.
        /// </summary>
        public List<string> displayName
        {
            get
            {
                //Return a list object if the _displayName object has not been initialized.
                if (_displayName == null)
                {
                    // Same lazy creation as the firm name lists, so reading displayName never
                    // returns null.
                    _displayName = new List<string>();
                }
                return _displayName;
            }

            set { _displayName = value; }
        }

        /// <summary>
        /// The unique identifier of a realm
        /// </summary>
        public string realmId
        {
            get { return _realmId; }
            set { _realmId = value; }
        }
    }
	
    /// <summary>
    /// Result of getRealm: whether a realm was created, whether a CACI was found, the firm, and the
    /// candidate realms.
    /// </summary>
    public class RealmInfo
    {
        private bool _realmCreated;

        private bool _noCACIFound;

        private FirmInfo _firm;

        private List<Realm> _realmChoices;

        /// <summary>
        /// Indicates if a new realm has been created for this call.
        /// </summary>
        public bool realmCreated
        {
            get { return _realmCreated;  }
            set { _realmCreated = value; }
        }

        /// <summary>
        /// Indicates that no CACI was found when searching for a realm.
        /// </summary>
        public bool noCACIFound
        {
            get { return _noCACIFound; }
            set { _noCACIFound = value; }
        }

        /// <summary>
        /// Contains information about the firm that is retrieved when searching using the method.
        /// </summary>
        public FirmInfo firm
        {
            get { return _firm; }
            set { _firm = value; }
        }

        /// <summary>
        /// List of all realms that are associated with a firm.
        /// </summary>
        public List<Realm> realmChoices
        {
            get
            {
                //Return a list object if the _realmChoices object has not been initialized.
                if (_realmChoices == null)
                {
                    // An absent realmChoices in the response reads as an empty list, so callers
                    // can iterate without a null check.
                    _realmChoices = new List<Realm>();
                }
                return _realmChoices;
            }

            set { _realmChoices = value; }
        }
    }
}
