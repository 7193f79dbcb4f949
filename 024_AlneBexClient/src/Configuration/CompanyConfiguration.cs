/*
 * A mutable pair of company name and CId that identifies a company for authentication.
 */
namespace AlneBex.Client.Configuration
{
	public class CompanyConfiguration : ICompanyConfiguration
	{
		public string CId { get; set; }
		public string CompanyName { get; set; }
	}
}
