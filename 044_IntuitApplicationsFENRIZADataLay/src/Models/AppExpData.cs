/*
 * Entity for the AppExpData table, holding one row of per-return settings and status values.
 * TaxReturnID is both the primary key and the foreign key to TaxReturn, so a tax return can have
 * at most one such row. Every other column is nullable or a string, so a missing value reads back
 * as null rather than a default.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("AppExpData")]
    public class AppExpData
    {
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public Nullable<long> AnalyzerVersion { get; set; }
        public Nullable<long> PercentCompleteCounter { get; set; }
        public Nullable<bool> DoesNotesExist { get; set; }
        public Nullable<bool> HasMissingDataTagged { get; set; }
        public string DatabaseReportState { get; set; }
        public Nullable<bool> IsEFErrorsDisabled { get; set; }
        public string CustomFilter { get; set; }
        public Nullable<bool> IsDisplayForEFiling { get; set; }
        public Nullable<bool> IsREPAccessAuthorized { get; set; }
        public string ClientPassword { get; set; }
        public Nullable<long> EorganizerReceived { get; set; }
        public Nullable<long> EorganizerSent { get; set; }

        /// <summary>
        /// Reached through TaxReturnID. It is virtual so Entity Framework proxies can load it
        /// lazily when lazy loading is on.
        /// </summary>
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
