/*
 * Creates, lists, fetches and updates workflow jobs over HTTP at the configured base URL plus
 * /v1/jobs. Each public call first checks its authorization header and app id, then builds headers
 * from the client's auth helper with the app id added as an offering id header, and sends through
 * a lazily created SimplerHttpClient whose timeout comes from the configuration. Create and list
 * derive a relevant year from the calling assembly's major version: CreateJob writes it into the
 * job, and GetJobs uses it as a June 1 begin_date filter. Nothing here catches exceptions, so
 * failed argument checks throw straight to the caller.
 */
using com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Interface;
using System;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Net.Http;

namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{
    public class WMSGateway : IWMSGateway
    {
        private const String jobResourcePath = "/v1/jobs";
        private WMSConfiguration _config;
        /// <summary>
        /// Added to the calling assembly's major version to give the relevant year; for example,
        /// major version 38 gives 2017.
        /// </summary>
        private int BaseYear = 1979;
        private Common.Logging.ILog _Log = Common.Logging.LogManager.GetLogger("WMSGateway");

        public WMSGateway(WMSConfiguration config)
        {
            _config = config;
        }

        private ISimplerHttpClient _simplerHttpClient;
        /// <summary>
        /// Created on first use with the configured Timeout; a client assigned through the setter
        /// is used as is.
        /// </summary>
        public ISimplerHttpClient SimplerHttpClient
        {
            get
            {
                if (_simplerHttpClient == null)
                {
                    _simplerHttpClient = new SimplerHttpClient();
                    _simplerHttpClient.Timeout = _config.Timeout;
                }
                return _simplerHttpClient;
            }

            set
            {

                _simplerHttpClient = value;
            }

        }

        /// <summary>
        /// Job's constructor takes the arguments in the order client id, CAN, URL, which differs
        /// from this method's parameter order.
        /// </summary>
        public IJob BuildJob(string URL, string CAN, string CID)
        {
            IJob jobToBeBuilt = new Job(CID, CAN, URL);
            jobToBeBuilt.status = "CREATED";
            return jobToBeBuilt;
        }

        public string CreateJob(IJob job, string authorizationHeader, string appId)
        {
            validateAuthorizationHeader(authorizationHeader);
            validateAppId(appId);
            // GetCallingAssembly names the assembly whose code called CreateJob, so the year
            // depends on the caller, not on this class.
            int majorVersion = int.Parse(Assembly.GetCallingAssembly().GetName().Version.Major.ToString());
            job.relevantYear = BaseYear + majorVersion;
            //Generate the job
            string url = string.Format("{0}{1}", _config.BaseUrl, jobResourcePath);
            // The cast needs a concrete Job, otherwise it throws InvalidCastException; the reply's
            // id.value is the new job id, and a reply without an id throws NullReferenceException.
            Job responseItem = this.SimplerHttpClient.Post<Job, Job>(url, (Job)job, getAssembledHeaders(authorizationHeader, appId));
            return responseItem.id.value; //jobId
        }

        public IList<IJob> GetJobs(NameValueCollection queryParams, string authorizationHeader, string appId)
        {
            validateAuthorizationHeader(authorizationHeader);
            validateAppId(appId);
            int majorVersion = Assembly.GetCallingAssembly().GetName().Version.Major;
            int baseYearModifier = int.Parse(majorVersion.ToString());
            string getJobsRelevantYear = (BaseYear + baseYearModifier).ToString();
            //Generate the Job
            string generatedJobUrl = string.Format("{0}{1}", _config.BaseUrl, jobResourcePath);
            //date settings for query parameter for June first of the relevant year

            queryParams.Add("begin_date", "06-01-" + getJobsRelevantYear);
            // Before this, begin_date is added as 06-01-<year> to the caller's own collection,
            // which must not be null; Add appends, so a collection reused across calls holds
            // comma-joined begin_date values when buildUri reads them by key.
            Uri assembledUri = buildUri(generatedJobUrl, queryParams);
            List<Job> jobsReceived = this.SimplerHttpClient.Get<List<Job>>(assembledUri, getAssembledHeaders(authorizationHeader, appId));
            // Copies the typed list into an IList<IJob>; a null reply throws here.
            return new List<IJob>(jobsReceived.ToArray());
        }

        public IJob GetJob(string jobId, string authorizationHeader, string appId)
        {

            validateAuthorizationHeader(authorizationHeader);
            validateAppId(appId);
            validateJobId(jobId);
            //Generate the job
            string generatedJobUrl = string.Format("{0}{1}/{2}", _config.BaseUrl, jobResourcePath, jobId);
            UriBuilder uriBuilder = new UriBuilder(generatedJobUrl);
            Job responseItem = this.SimplerHttpClient.Get<Job>(uriBuilder.Uri, getAssembledHeaders(authorizationHeader, appId));
            return responseItem;
        }

        #region UpdateJob
        public IJob UpdateJob(IJob job, string authorizationHeader, string appId)
        {
            validateAuthorizationHeader(authorizationHeader);
            validateAppId(appId);
            // A job without id.value has no address, so validateJob rejects it before the URL is
            // built from that id.
            validateJob(job);
            //Generate the job
            string generatedJobUrl = string.Format("{0}{1}/{2}", _config.BaseUrl, jobResourcePath, job.id.value);
            // Sends a PUT with the whole job and returns the client's deserialized Job.
            return this.SimplerHttpClient.Put<Job>(generatedJobUrl, (Job)job, getAssembledHeaders(authorizationHeader, appId));
        }
        #endregion

        #region ErrorHandling
        private void validateAuthorizationHeader(String authorizationHeader)
        {
            if (string.IsNullOrEmpty(authorizationHeader))
            {
                throw new ArgumentException("authorizationHeader cannot be empty");
            }
        }

        private void validateJobStatus(string status)
        {
            if (string.IsNullOrEmpty(status))
            {
                throw new ArgumentNullException("status", "Not a valid status");
            }
        }

        private void validateJob(IJob job)
        {
            if (job == null || job.id == null || string.IsNullOrEmpty(job.id.value))
            {
                throw new ArgumentNullException("job", "Not a valid job");
            }
        }

        private void validateJobId(string jobId)
        {
            if (String.IsNullOrEmpty(jobId))
            {
                throw new ArgumentException("jobId cannot be empty");
            }

        }

        private void validateAppId(string appId)
        {
            if (String.IsNullOrEmpty(appId))
            {
                throw new ArgumentException("appId cannot be empty");
            }
        }

        #endregion

        #region URI_Helper
        //This is an overload of the SimplerHTTPClient add auth header as dictionary method for convenience
        private IDictionary<string, string> getAssembledHeaders(string authorizationHeader, string appId)
        {
            // Takes the dictionary from the client's auth helper and adds the offering id header
            // carrying appId, which every job call sends.
            IDictionary<string, string> AssembledHeaders = this.SimplerHttpClient.getAuthHeaderAsDictionary(authorizationHeader);
            AssembledHeaders.Add("intuit_offeringid", appId);
            return AssembledHeaders;
        }

        /// <summary>
        /// Copies entries with non-empty keys into a collection from ParseQueryString, whose
        /// ToString URL-encodes them as name=value pairs joined by &amp;. The query is replaced
        /// only when the input has entries; otherwise any query already in url stays. Example: base
        /// plus /v1/jobs with begin_date 06-01-2017 gives base/v1/jobs?begin_date=06-01-2017.
        /// </summary>
        private Uri buildUri(String url, NameValueCollection queryParamsIn)
        {
            if (string.IsNullOrEmpty(url))
            {
                throw new ArgumentNullException("URL");
            }

            UriBuilder uriBuilder = new UriBuilder(url);
            NameValueCollection queryParams = HttpUtility.ParseQueryString(string.Empty);
            if (queryParamsIn != null && queryParamsIn.Count != 0)
            {
                foreach (string key in queryParamsIn.Keys)
                {
                    if (!string.IsNullOrEmpty(key))
                    {
                        queryParams[key] = queryParamsIn[key];
                    }
                }
                string query = queryParams.ToString();
                uriBuilder.Query = query;
            }
            return uriBuilder.Uri;
        }
        #endregion
    }
}
