/*
 * Attaches a numbered sub-client to one tax return through a non-nullable TaxReturnID, with the
 * relationship given both as free text and as an optional lookup id.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("SubClient")]
    public class SubClient
    {
        [Key]
        public long SubClientID { get; set; }
        public long SubClientNumber { get; set; }
        public Guid TaxReturnID { get; set; }
        /// <summary>
        /// Both ids are nullable and set independently, so a row may carry a person, an
        /// organisation, both or neither.
        /// </summary>
        public Nullable<long> SubClientPersonID { get; set; }
        public Nullable<long> SubClientOrganisationID { get; set; }
        public Nullable<long> TypeOfEntity { get; set; }
        public string Relationship { get; set; }
        public Nullable<long> RelationshipID { get; set; }

        public virtual Organisation Organisation { get; set; }
        public virtual Person Person { get; set; }
        public virtual RelationshipLookup RelationshipLookup { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
