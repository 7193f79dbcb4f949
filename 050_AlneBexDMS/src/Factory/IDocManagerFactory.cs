/*
 * Returns one initialized document manager per company id.
 */
namespace AlneBex.DMS.Factory
{
    public interface IDocManagerFactory
    {
        IDocManager GetOrCreate(int companyId);
    }
}
