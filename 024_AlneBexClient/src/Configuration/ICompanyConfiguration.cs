/*
 * Declares the company name and CId pair that is read when authenticating a company.
 */
namespace AlneBex.Client.Configuration
{
	public interface ICompanyConfiguration
	{
		string CId { get; set; }
		string CompanyName { get; set; }
	}
}
