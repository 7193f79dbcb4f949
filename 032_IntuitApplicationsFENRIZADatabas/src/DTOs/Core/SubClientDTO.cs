namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// A sub-client points to either a person or an organisation; the entity type and the two
    /// nullable IDs say which.
    /// </summary>
    public class SubClientDto
    {
        /// <summary>
        /// Gets or sets subclient ID
        /// </summary>
        public long SubClientID { get; set; }

        /// <summary>
        /// Gets or sets subclient number
        /// </summary>
        public long SubClientNumber { get; set; }

        /// <summary>
        /// Gets or sets taxreturn ID
        /// </summary>
        public System.Guid TaxReturnID { get; set; }

        /// <summary>
        /// Gets or sets personID for subclient
        /// </summary>
        public long? SubClientPersonID { get; set; }

        /// <summary>
        /// Gets or sets organisaionID for subclient
        /// </summary>
        public long? SubClientOrganisationID { get; set; }

        /// <summary>
        /// Gets or sets entity type for subclient
        /// </summary>
        public long? TypeOfEntity { get; set; }

        /// <summary>
        /// Gets or sets subclient relationship as string value
        /// </summary>
        public string Relationship { get; set; }

        /// <summary>
        /// Gets or sets subclient relationship ID
        /// </summary>
        public long? RelationshipID { get; set; }

        /// <summary>
        /// Gets or sets Person details
        /// </summary>
        public PersonDto Person { get; set; }

        /// <summary>
        /// Gets or sets organisation details
        /// </summary>
        public OrganisationDto Organisation { get; set; }
    }
}
