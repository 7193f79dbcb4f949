namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Category_Lookup 
    /// </summary>
    public class CategoryLookupDto
    {
        /// <summary>
        /// Non-nullable key; an unset value defaults to zero.
        /// </summary>
        public long CategoryID { get; set; }

        public string CategoryName { get; set; }

        public string CategoryDescription { get; set; }
    }
}
