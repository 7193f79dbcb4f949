using Nancy;


namespace cytelor.Server.Infrastructure
{
    /// <summary>
    /// What the API's modules share: a request's business context and model binding.
    /// </summary>
    public interface INancyUtility
    {
        IBusinessContext BeginWork(NancyContext context);
        IModelHandler GetModelHandler(NancyModule module);
    }
}
