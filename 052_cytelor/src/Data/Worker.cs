/*
 * Serializable worker description holding only the job scopes it can handle.
 */
using System;

namespace cytelor.Data
{
    [Serializable]
    public class Worker : IWorker
    {  
        public JobScope ApplicableScopes { get; set; }
    }
}
