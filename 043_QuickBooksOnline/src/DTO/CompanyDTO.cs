/*
 * Holds only the company name that CompanyController.GetCompanyAsync fills in.
 */
namespace QuickBooksOnline.DTO
{
    public class CompanyDTO
    {
        public string CompanyName { get; set; }
    }
}
