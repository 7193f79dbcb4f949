/*
 * Serializable record of a background job: its scope, type and status, an estimated lease time,
 * XML parameters and any error text.
 */
using System;

namespace cytelor.Data
{
    [Serializable]
    public class Job
    {
        #region Properties

        public double ID { get; set; }
        public JobScope JobScope { get; set; }
        public JobType JobType { get; set; }
        public JobStatus JobStatus { get; set; }
        public int EstLeaseTime { get; set; }
        public string XMLParams { get; set; }
        public string Error { get; set; }

        #endregion
    }
}
