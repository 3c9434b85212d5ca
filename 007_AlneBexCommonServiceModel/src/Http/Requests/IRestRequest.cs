namespace AlneBex.Common.ServiceModel.Http.Requests
{
    /// <summary>
    /// Marker of a request object that HttpService sends to the route of its RequestRouteAttribute.
    /// The verb interface picks the HTTP method; the generic form names the response type.
    /// </summary>
    public interface IRestRequest { }

    public interface IGet : IRestRequest { }
    public interface IPost : IRestRequest { }
    public interface IPut : IRestRequest { }
    public interface IPatch : IRestRequest { }
    public interface IDelete : IRestRequest { }

    public interface IGet<TResponse> : IGet { }
    public interface IPost<TResponse> : IPost { }
    public interface IPut<TResponse> : IPut { }
    public interface IPatch<TResponse> : IPatch { }
    public interface IDelete<TResponse> : IDelete { }
}
