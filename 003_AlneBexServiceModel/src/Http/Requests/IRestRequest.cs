namespace AlneBex.ServiceModel.Http.Requests
{
    /// <summary>
    /// Marks a request object that HttpService can send; the route comes from its
    /// RequestRouteAttribute, the verb from the interface below that it implements, and the
    /// generic form names the type of the reply.
    /// </summary>
    public interface IRestRequest { }

    public interface IGet : IRestRequest { }
    public interface IGet<TResponse> : IGet { }

    public interface IPost : IRestRequest { }
    public interface IPost<TResponse> : IPost { }

    public interface IPut : IRestRequest { }
    public interface IPut<TResponse> : IPut { }

    public interface IDelete : IRestRequest { }
    public interface IDelete<TResponse> : IDelete { }

    public interface IPatch : IRestRequest { }
    public interface IPatch<TResponse> : IPatch { }
}
