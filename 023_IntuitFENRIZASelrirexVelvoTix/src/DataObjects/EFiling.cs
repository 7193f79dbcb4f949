/*
 * Holds one e-filing's identity, set by the constructor, with postmark, submission id and
 * direct-debit flag left null or false until assigned; EFilingList is a bare List of these.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects
{
    internal class EFiling : IEFiling
    {
        internal EFiling(long id, string efId, string instanceId)
        {
            Id = id;
            EFId = efId;
            InstanceId = instanceId;
        }

        public string EFId { get; set; }

        public long Id { get; set; }

        public string InstanceId { get; set; }

        public string PostMark { get; set; }

        public string SubmissionId { get; set; }

        public bool IsDirectDebitIndicated { get; set; }
    }

    internal class EFilingList : List<IEFiling>, IEFilingList
    {
    } 
}
