using System;
using System.Collections.Generic;
using System.Collections.Specialized;


namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Interface
{
    /// <summary>
    /// Structure of a Job
    /// </summary>
    public interface IJob
    {   
        /// <summary>
        /// URL of the source document
        /// </summary>
        string SrcDocURL { get; set; }
        /// <summary>
        /// URL of the Extracted Document
        /// </summary>
        string ExtractedDocURL { get; set; }
        /// <summary>
        /// The CAN of the Customer 
        /// </summary>
        string CAN { get; set; }
        /// <summary>
        /// Client ID to uniquely identify the customer - CAN-TAX-YEAR
        /// </summary>
        string ClientID { get; set; }
        /// <summary>
        /// Defines who had initially created the job
        /// </summary>
        Implementation.IdentityType assignedBy { get; set; }
        /// <summary>
        /// Defines to whom the job is for
        /// </summary>
        Implementation.IdentityType inServiceTo { get; set; }
        /// <summary>
        /// Defines the current job status/state
        /// </summary>
        string status { get; set; }
        /// <summary>
        /// Defines the type of job
        /// </summary>
        string type { get; set; }
        /// <summary>
        /// Defines the name of the job
        /// </summary>
        string name { get; set; }
        /// <summary>
        /// Priority of the job
        /// </summary>
        string priority { get; set; }
        /// <summary>
        /// Description of the job
        /// </summary>
        string description { get; set; }
        /// <summary>
        /// Notes of the job
        /// </summary>
        string notes { get; set; }
        /// <summary>
        /// Realm ID of the customer
        /// </summary>
        Implementation.IdentityType inContextOf { get; set; }
        /// <summary>
        /// Offering ID which kicked off the extraction if any.
        /// </summary>
        string offeringId { get; set; }
        /// <summary>
        /// Misc summary info of the job
        /// </summary>
        string summary { get; set; }
        /// <summary>
        /// Misc report info
        /// </summary>
        string report { get; set; }
        /// <summary>
        /// Persona of the person currently working on the job.
        /// </summary>
        Implementation.IdentityType assignedTo { get; set; }
        /// <summary>
        /// Identity of the job
        /// </summary>
        Implementation.IdentityType id { get; set; }
        /// <summary>
        /// Source of the job creation
        /// </summary>
        string sourceApplication { get; set; }
        /// <summary>
        /// Aliases of the job
        /// </summary>
        Implementation.IdentityType[] aliases { get; set; }
        /// <summary>
        /// Relevant year of the data
        /// </summary>
        long relevantYear { get; set; }
        /// <summary>
        /// Version of the job
        /// </summary>
        long version { get; set; }
        /// <summary>
        /// Creation info of the job
        /// </summary>
        Implementation.ModifiedType created { get; set; }
        /// <summary>
        /// Last update info of the job
        /// </summary>
        Implementation.ModifiedType lastUpdated { get; set; }
        /// <summary>
        /// Due date of the job
        /// </summary>
        string dueDate { get; set; }
       
        
        /// <summary>
        /// Tags of the job
        /// </summary>
        IDictionary<string, string>[] tags { get; set; }
        
        /// <summary>
        /// Properties of the job
        /// </summary>
        IDictionary<string, string> properties { get; set; }
    }
    /// <summary>
    /// Contracts exposed by the WMS Gateway
    /// </summary>
    public interface IWMSGateway 
    {
        /// <summary>
        /// Create a job in WMSs
        /// </summary>
        /// <param name="jobBlob"></param>
        /// <param name="authorizationHeader"></param>
        /// <param name="appId"></param>
        /// <returns></returns>
        string CreateJob(IJob jobBlob, string authorizationHeader, string appId);
        /// <summary>
        /// Build a job object using given input.
        /// </summary>
        /// <param name="URL"></param>
        /// <param name="can"></param>
        /// <param name="cID"></param>
        /// <returns></returns>
        IJob BuildJob(string URL, string can, string cID);
        /// <summary>
        /// Get a job using filters
        /// </summary>
        /// <param name="queryParams"></param>
        /// <param name="authorizationHeader"></param>
        /// <param name="appId"></param>
        /// <returns></returns>
        IList<IJob> GetJobs(NameValueCollection queryParams, string authorizationHeader, string appId);
        /// <summary>
        /// Get a job with the given job ID
        /// </summary>
        /// <param name="jobId"></param>
        /// <param name="authorizationHeader"></param>
        /// <param name="appId"></param>
        /// <returns></returns>
        IJob GetJob(string jobId, string authorizationHeader, string appId);
        /// <summary>
        /// Updates a job
        /// </summary>
        /// <param name="job"></param>
        /// <param name="authorizationHeader"></param>
        /// <param name="appId"></param>
        /// <returns></returns>
        IJob UpdateJob(IJob job, string authorizationHeader, string appId);
    }
}
