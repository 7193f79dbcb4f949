using System.Linq;

namespace cytelor.Server.Infrastructure
{
    /// <summary>
    /// Applies the request's query options to a result.
    /// </summary>
    public interface IQueryHandler
    {
        object Apply<T>(T value);
        object Apply(IQueryable query, bool single);
    }
}
