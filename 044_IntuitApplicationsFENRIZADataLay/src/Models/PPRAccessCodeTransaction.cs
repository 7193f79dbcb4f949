/*
 * Records one access code value for one tax return under one lookup kind; both ids are
 * non-nullable, so each row needs a return and a lookup entry, and a return can hold many codes.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("PPRAccessCodeTransaction")]
    public class PPRAccessCodeTransaction
    {
        [Key]
        public long AccessCodeTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long AccessCodeID { get; set; }
        public string AccessCode { get; set; }

        public virtual PPRAccessCodeLookup PPRAccessCodeLookup { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
