/*
 * Represents a workflow job as sent to and read from the job service, with convenience properties
 * mapped onto its wire fields. ClientID and CAN read and write the inServiceTo and assignedBy
 * identities, matched by type. SrcDocURL and ExtractedDocURL are keys in a string dictionary that
 * the content property carries as a JSON string. The convenience properties are marked
 * ScriptIgnore and keep no state of their own.
 */
using com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Interface;
using System.Collections.Generic;
using System.Linq;
using Common.Logging;

namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{
    [ExcludeNull]
    public class Job : IJob
    {
        private Common.Logging.ILog _Log = Common.Logging.LogManager.GetLogger("ADGLogger");

        public Job()
        {
        }

        /// <summary>
        /// Fills the client id, customer CAN and source document URL through the mapped setters and
        /// marks the job CREATED.
        /// </summary>
        public Job(string clientID, string customerCAN, string docURL) : this()
        {
            ClientID = clientID;
            CAN = customerCAN;
            SrcDocURL = docURL;
            status = "CREATED";
        }

        /// <summary>
        /// Backing store for content; it stays null until a document URL property is read or
        /// written, or content is set.
        /// </summary>
        private IDictionary<string, string> _contentDictionary;
        
        //Job attributes
        public IdentityType assignedBy { get; set; }

        public IdentityType inServiceTo { get; set; }

        /// <summary>
        /// Returns a value only when inServiceTo has type TAX_RETURN_GUID, otherwise null; setting
        /// it overwrites the type, sets domain to an empty string and replaces any identity already
        /// there.
        /// </summary>
        [System.Web.Script.Serialization.ScriptIgnore]
        public string ClientID {
            get
            {
                if (inServiceTo == null)
                {
                    return null;
                }
                if (inServiceTo.type == "TAX_RETURN_GUID")
                {
                    return inServiceTo.value;
                }                
                return null;
            }            
            set
            {
                if (inServiceTo == null)
                {
                    inServiceTo = new IdentityType();
                }
                inServiceTo.domain = "";
                inServiceTo.type = "TAX_RETURN_GUID";
                inServiceTo.value = value;
            }
        }
        /// <summary>
        /// Same pattern on assignedBy with type CAN; an assignedBy of any other type reads as null.
        /// </summary>
        [System.Web.Script.Serialization.ScriptIgnore]
        public string CAN
        {
            get
            {
                if (assignedBy == null)
                {
                    return null;
                }
                if (assignedBy.type == "CAN")
                {
                    return assignedBy.value;
                }
                return null;
            }
            set
            {
                if (assignedBy == null)
                {
                    assignedBy = new IdentityType();
                }
                assignedBy.domain = "";
                assignedBy.type = "CAN";
                assignedBy.value = value;
            }
        }

        public string status { get; set; }

        public string type { get; set; }

        /// <summary>
        /// Creates the dictionary on first access so the URL properties never see null.
        /// </summary>
        private IDictionary<string, string> contentDictionary
        {
            get
            {
                if (_contentDictionary == null)
                {
                    _contentDictionary = new Dictionary<string, string>();
                }
                return _contentDictionary;
            }
        }

        [System.Web.Script.Serialization.ScriptIgnore]
        public string SrcDocURL
        {
            get
            {
                    // Returns null when the key was never set.
                    string url;
                    return contentDictionary.TryGetValue("sourceDocumentUrl", out url) ? url : null;
            }
            set
            {
                // Indexer assignment adds or overwrites the key, so repeated sets keep a single
                // entry.
                contentDictionary["sourceDocumentUrl"] = value;
            }
        }
        [System.Web.Script.Serialization.ScriptIgnore]
        public string ExtractedDocURL
        {
            get
            {
                string url;
                return contentDictionary.TryGetValue("extractedDocumentUrl", out url) ? url : null;
            }
            set
            {
                contentDictionary["extractedDocumentUrl"] = value;
            }
        }

        /// <summary>
        /// The getter serializes the backing field directly, so a job whose URLs were never touched
        /// passes a null dictionary to JsonHelper.
        /// </summary>
        public string content
        {
            get
            {
                //serialize to JSON
                return JsonHelper.Serialize<IDictionary<string,string>>(_contentDictionary);
            }
            // A null value gives a fresh empty dictionary; any other value is deserialized and
            // replaces the whole dictionary, dropping URLs set earlier unless the JSON contains
            // them.
            set
            {
                //if set to null, just create an empty dictionary
                if (value == null)
                {
                    _contentDictionary = new Dictionary<string, string>();
                    return;
                }
                //deserialize from JSON
                _contentDictionary = JsonHelper.Deserialize<IDictionary<string, string>>(value);
            }
        }

        public string name { get; set; }

        public string priority { get; set; }

        public string description{ get; set;}

        public string notes {get;set;}

        public IdentityType inContextOf { get; set; }

        public string offeringId { get; set; }

        public string summary { get; set; }

        public string report { get; set; }

        public IdentityType assignedTo { get; set; }

        public IdentityType id { get; set; }

        public string sourceApplication { get; set; }

        public IdentityType[] aliases { get; set; }

        /// <summary>
        /// WMSGateway.CreateJob sets this from the calling assembly's major version.
        /// </summary>
        public long relevantYear { get; set; }

        public long version { get; set; }

        /// <summary>
        /// Creation and last-update records, each an on string with by and usingMethod identities.
        /// </summary>
        public ModifiedType created { get; set; }

        public ModifiedType lastUpdated { get; set; }

        public string dueDate { get; set; }

        public IDictionary<string, string>[] tags { get; set; }

        public IDictionary<string, string> properties { get; set; }
        
        
    }
}
