/*
 * Records a lease: the client ID, when the lease was taken and how many seconds it lasts.
 */
using LinqLayer;
using System;

namespace cytelor.Data
{
    public class WorkerLease : IWorkerLease
    {
        public int ClientID { get; set; }

        public DateTime LeaseTime { get; set; }

        public int LeaseExpireSeconds { get; set; }
    }
}
