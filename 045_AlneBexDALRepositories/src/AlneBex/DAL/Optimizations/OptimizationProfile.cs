/*
 * Collects eager-load rules for LINQ to SQL by registering each expression passed to Optimize on
 * one DataLoadOptions, which callers then assign to a data context's LoadOptions.
 */
namespace AlneBex.DAL.Optimizations
{
    using DAL.Optimizations;

    public class OptimizationProfile : IOptimizationProfile
    {
        public OptimizationProfile() { }

        public System.Data.Linq.DataLoadOptions Options { get; } = new System.Data.Linq.DataLoadOptions();

        public void Optimize<T>(params System.Linq.Expressions.Expression<System.Func<T, object>>[] expressions)
        {
            foreach (var exp in expressions)
            {
                // Each call to LoadWith adds one association to load together with T; the calls
                // add up across repeated Optimize calls.
                this.Options.LoadWith<T>(exp);
            }
        }
    }
}
