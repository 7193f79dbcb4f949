using Nancy;

namespace cytelor.Server.Infrastructure
{
    /// <summary>
    /// A query handler that reads the OData options of a Nancy request.
    /// </summary>
    public interface INancyODataQueryHandler : IQueryHandler
    {
        void Initialize(NancyContext context);
    }
}
