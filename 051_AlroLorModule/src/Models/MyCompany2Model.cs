/*
 * Holds a company's ID together with its cached Exchange OAuth token as raw bytes.
 */
namespace AlroLor.Module.Models
{
    public class MyCompany2Model
    {
        public int CompanyID { get; set; }

        // OAuth Caching
        public byte[] ExchangeTokenCache { get; set; }

    }
}
