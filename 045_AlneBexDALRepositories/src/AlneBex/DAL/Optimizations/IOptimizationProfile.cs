using System;
using System.Linq.Expressions;

namespace AlneBex.DAL.Optimizations
{
    /// <summary>
    /// Describes which related fields a query loads eagerly, exposed as LINQ to SQL
    /// DataLoadOptions.
    /// </summary>
    public interface IOptimizationProfile
    {
        System.Data.Linq.DataLoadOptions Options { get;  }

        /// <summary>
        /// Append the desired loaded fields for the optimization profile
        /// </summary>
        /// <param name="expressions">Field list to be included</param>
        void Optimize<T>(params Expression<Func<T, object>>[] expressions);
    }
}
