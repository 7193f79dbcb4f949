/*
 * Contract for resolving the tax application's install path for a tax year.
 */
namespace BribeBex.SharedInterfaces
{
    public interface ITaxAppInfo
    {
        string GetTaxAppPath(string taxYear);
    }
}
