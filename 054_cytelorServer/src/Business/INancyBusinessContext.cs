using Nancy;
using cytelor.Server.Infrastructure;

namespace cytelor.Server.Business
{
    /// <summary>
    /// A business context made for a Nancy request.
    /// </summary>
    public interface INancyBusinessContext : IBusinessContext
    {
        void Initialize(NancyContext context);
    }
}
