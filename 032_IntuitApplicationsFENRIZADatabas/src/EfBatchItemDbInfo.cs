/*
 * Holds one row of e-file batch item data read from the database: status, return type, service
 * bureau EFINs, client name, formset, SSN and a set of integer flags. Every property has an
 * internal setter, so only code in this assembly fills it and callers elsewhere can only read it.
 * Flag fields are long?, so an absent value stays null rather than becoming zero.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public class EfBatchItemDbInfo
    {
        public string CurrentEFStatus { get; internal set; }

        public string ReturnType { get; internal set; }

        public string EfServiceBureauEfin { get; internal set; }

        public string BpServiceBureauEfin { get; internal set; }

        public string ClientFullName { get; internal set; }

        public string FormsetId { get; internal set; }

        public long? EfActive { get; internal set; }

        public long? ReturnCheckBox { get; internal set; }

        public long? FirstExtCheckBox { get; internal set; }

        public long? AmendedReturnBox { get; internal set; }

        public string Ssn { get; internal set; }

        public string Efin { get; internal set; }

        public string ConvertedFile { get; internal set; }

        public long? AttachmentsIndicator { get; internal set; }

        public long? AuditAssistSelected { get; internal set; }

        public string Rectype { get; internal set; }

        public string RefundMethod { get; internal set; }

        public long? HasOverride { get; internal set; }

        public long? FbarCheckBox { get; internal set; }

        public long? FbarAmendedCheckBox { get; internal set; }

        public long? ReturnMode { get; internal set; }

        public long? LockedReturnStatus { get; internal set; }

        /// <summary>
        /// EFReturnType is numeric and is a separate field from the string ReturnType above.
        /// </summary>
        public long? EFReturnType { get; internal set; }
    }
}
