/*
 * Immutable records for an e-file status and its errors, each fixed by its constructor, plus list
 * types that expose plain Lists through the status interfaces.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects
{
    internal class EFStatus : IEFStatus
    {
        internal EFStatus(long id, string status, string date, string message)
        {
            Id = id;
            Status = status;
            Date = date;
            Message = message;
        }

        public long Id { get; }

        public string Status { get; }

        public string Date { get; }

        public string Message { get; }
    }

    internal class EFStatusError : IEFStatusError
    {
        internal EFStatusError(long id, string errorCode, string problemMsg, string solutionMsg)
        {
            Id = id;
            ErrorCode = errorCode;
            ProblemMsg = problemMsg;
            SolutionMsg = solutionMsg;
        }

        public long Id { get; }

        public string ProblemMsg { get; }

        public string SolutionMsg { get; }

        public string ErrorCode { get; }

        /// <summary>
        /// Unlike the constructor-set values, the field and form locators can be set after
        /// construction and stay null unless assigned.
        /// </summary>
        public string FieldId { get; set; }

        public string FieldOccurance { get; set; }

        public string FormId { get; set; }
    }

    /// <summary>
    /// Both list classes add no members to List.
    /// </summary>
    internal class EFStatusErrorList : List<IEFStatusError>, IEFStatusErrorList
    {
    }

    internal class EFStatusList : List<IEFStatus>, IEFStatusList
    {
    }
}
