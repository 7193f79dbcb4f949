namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Filing_Status_Lookup table.
    /// </summary>
    public class FilingStatusLookupDto
    {
        /// <summary>
        /// Non-nullable key; an unset value defaults to zero.
        /// </summary>
        public long FilingStatusID { get; set; }

        public string FilingStatus { get; set; }
    }
}
