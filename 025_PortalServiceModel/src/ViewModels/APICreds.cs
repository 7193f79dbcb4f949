/*
 * Holds an API key together with an account number, employee name and employee company ID.
 */
namespace PortalServiceModel.ViewModels
{
    public class APICreds
    {
        public string APIKey { get; set; }
        public long AccountNumber { get; set; }
        public string EmployeeName { get; set; }
        public int EmployeeCompanyID { get; set; }

        public APICreds() { }
    }
}
