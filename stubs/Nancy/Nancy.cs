// Stand-in for Nancy 1.x (NancyModule routes, model binding), Nancy.Hosting.Wcf (NancyWcfGenericService) and
// Nancy.OData (AsOData): requests reach the modules through WCF WebHttp; bodies are JSON (Newtonsoft). Called members only.
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Nancy.Bootstrapper;
using Newtonsoft.Json;

namespace Nancy
{
    public enum HttpStatusCode { OK = 200, BadRequest = 400, NotFound = 404, NotAcceptable = 406, InternalServerError = 500 }

    /// <summary>Route parameters and form values, by case-insensitive name.</summary>
    public class DynamicDictionary : DynamicObject
    {
        public readonly Dictionary<string, string> Values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            result = Values.TryGetValue(binder.Name, out var value) ? value : null;
            return true;
        }
    }

    public class Url
    {
        public string Path { get; set; }
        public string Query { get; set; }
    }

    public class Request
    {
        public string Method { get; set; }
        public Url Url { get; set; }
        public string ContentType { get; set; }
        public IDictionary<string, string> Headers { get; set; }
        public Stream Body { get; set; }
    }

    public class Response
    {
        public HttpStatusCode StatusCode { get; set; } = HttpStatusCode.OK;
        public string ContentType { get; set; } = "text/plain";
        public string Body { get; set; } = "";
    }

    public class NancyContext
    {
        public Request Request { get; set; }
        public DynamicDictionary Parameters { get; set; }
    }

    public interface IResponseFormatter { NancyContext Context { get; } }

    class ResponseFormatter : IResponseFormatter
    {
        readonly NancyModule module;
        public ResponseFormatter(NancyModule module) { this.module = module; }
        public NancyContext Context => module.Context;
    }

    public interface INancyModule
    {
        NancyContext Context { get; set; }
        Request Request { get; }
    }

    public class RouteBuilder
    {
        readonly NancyModule module; readonly string method;
        public RouteBuilder(string method, NancyModule module) { this.method = method; this.module = module; }

        public Func<dynamic, dynamic> this[string path]
        {
            set { this[path, true] = (args, ct) => Task.FromResult<dynamic>(value(args)); }
        }

        public Func<dynamic, CancellationToken, Task<dynamic>> this[string path, bool runAsync]
        {
            set { module.Routes.Add(new NancyModule.Route { Method = method, Path = "/" + module.ModulePath.Trim('/') + "/" + path.Trim('/'), Action = value }); }
        }
    }

    public abstract class NancyModule : INancyModule
    {
        internal class Route { public string Method, Path; public Func<dynamic, CancellationToken, Task<dynamic>> Action; }
        internal readonly List<Route> Routes = new List<Route>();

        protected NancyModule() : this("") { }
        protected NancyModule(string modulePath)
        {
            ModulePath = modulePath ?? "";
            Get = new RouteBuilder("GET", this); Post = new RouteBuilder("POST", this);
            Put = new RouteBuilder("PUT", this); Delete = new RouteBuilder("DELETE", this);
        }

        public string ModulePath { get; }
        public RouteBuilder Get { get; }
        public RouteBuilder Post { get; }
        public RouteBuilder Put { get; }
        public RouteBuilder Delete { get; }
        public NancyContext Context { get; set; }
        public Request Request => Context?.Request;
        public IResponseFormatter Response => new ResponseFormatter(this);

        /// <summary>Route template segments in braces capture the request segment under their name.</summary>
        internal static DynamicDictionary Match(string template, string path)
        {
            var t = template.Trim('/').Split('/'); var p = path.Trim('/').Split('/');
            if (t.Length != p.Length) return null;
            var parameters = new DynamicDictionary();
            for (int i = 0; i < t.Length; i++)
            {
                if (t[i].StartsWith("{") && t[i].EndsWith("}")) parameters.Values[t[i].Trim('{', '}')] = Uri.UnescapeDataString(p[i]);
                else if (!string.Equals(t[i], p[i], StringComparison.OrdinalIgnoreCase)) return null;
            }
            return parameters;
        }
    }

    /// <summary>Finds the module route for a request and turns its result into a response.</summary>
    public class NancyEngine
    {
        readonly INancyBootstrapper bootstrapper;
        List<Tuple<Type, string, string>> routes;

        public NancyEngine(INancyBootstrapper bootstrapper) { this.bootstrapper = bootstrapper; }

        static IEnumerable<Type> ModuleTypes() => AppDomain.CurrentDomain.GetAssemblies().SelectMany(a =>
        {
            try { return a.GetTypes(); } catch (System.Reflection.ReflectionTypeLoadException e) { return e.Types.Where(t => t != null); }
        }).Where(t => typeof(NancyModule).IsAssignableFrom(t) && !t.IsAbstract);

        public Response HandleRequest(Request request)
        {
            if (routes == null)
                routes = ModuleTypes().SelectMany(t => ((NancyModule)bootstrapper.GetModule(t)).Routes.Select(r => Tuple.Create(t, r.Method, r.Path))).ToList();
            foreach (var route in routes.Where(r => r.Item2 == request.Method))
            {
                var parameters = NancyModule.Match(route.Item3, request.Url.Path);
                if (parameters == null) continue;
                var module = (NancyModule)bootstrapper.GetModule(route.Item1);
                module.Context = new NancyContext { Request = request, Parameters = parameters };
                try
                {
                    var action = module.Routes.First(r => r.Method == route.Item2 && r.Path == route.Item3).Action;
                    object result = action(parameters, CancellationToken.None).GetAwaiter().GetResult();
                    if (result is Response response) return response;
                    if (result is string text) return new Response { Body = text };
                    return new Response { ContentType = "application/json", Body = JsonConvert.SerializeObject(result) };
                }
                catch (Exception e)
                {
                    return new Response { StatusCode = HttpStatusCode.InternalServerError, Body = e.ToString() };
                }
            }
            return new Response { StatusCode = HttpStatusCode.NotFound, Body = "Not found: " + request.Method + " " + request.Url.Path };
        }
    }
}

namespace Nancy.Bootstrapper
{
    /// <summary>Creates the module instances (with their dependencies) for the engine.</summary>
    public interface INancyBootstrapper
    {
        INancyModule GetModule(Type moduleType);
    }

    public class DefaultNancyBootstrapper : INancyBootstrapper
    {
        public INancyModule GetModule(Type moduleType) => (INancyModule)Activator.CreateInstance(moduleType);
    }
}

namespace Nancy.ModelBinding
{
    using Newtonsoft.Json.Linq;

    public class BindingConfig
    {
        public bool BodyOnly { get; set; }
    }

    public static class ModuleExtensions
    {
        /// <summary>Binds the JSON (or form) body; unless BodyOnly, query and route values fill the members the body lacks.</summary>
        public static TModel Bind<TModel>(this INancyModule module, BindingConfig configuration = null)
        {
            var request = module.Context.Request;
            string body = request.Body == null ? "" : new StreamReader(request.Body, Encoding.UTF8).ReadToEnd();
            var values = new JObject();
            if (body.TrimStart().StartsWith("{"))
                values = JObject.Parse(body);
            else if ((request.ContentType ?? "").StartsWith("application/x-www-form-urlencoded"))
                Add(values, System.Web.HttpUtility.ParseQueryString(body));
            if (configuration == null || !configuration.BodyOnly)
            {
                Add(values, System.Web.HttpUtility.ParseQueryString(request.Url.Query ?? ""));
                foreach (var p in module.Context.Parameters.Values) if (values[p.Key] == null) values[p.Key] = p.Value;
            }
            return values.ToObject<TModel>();
        }

        static void Add(JObject values, System.Collections.Specialized.NameValueCollection collection)
        {
            foreach (string key in collection.AllKeys.Where(k => k != null))
                if (values[key] == null) values[key] = collection[key];
        }
    }
}

namespace Nancy.Hosting.Wcf
{
    using System.ServiceModel;
    using System.ServiceModel.Web;

    /// <summary>The WCF service that hands every request under its address to the Nancy engine.</summary>
    [ServiceContract]
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple, AddressFilterMode = AddressFilterMode.Any)]
    public class NancyWcfGenericService
    {
        readonly NancyEngine engine;

        public NancyWcfGenericService() : this(new DefaultNancyBootstrapper()) { }
        public NancyWcfGenericService(INancyBootstrapper bootstrapper) { engine = new NancyEngine(bootstrapper); }

        [OperationContract]
        [WebInvoke(UriTemplate = "*", Method = "*")]
        public Stream HandleRequests(Stream requestBody)
        {
            var context = WebOperationContext.Current;
            var match = context.IncomingRequest.UriTemplateMatch;
            var headers = context.IncomingRequest.Headers;
            var request = new Request
            {
                Method = context.IncomingRequest.Method,
                Url = new Url { Path = "/" + match.RequestUri.AbsolutePath.Substring(match.BaseUri.AbsolutePath.TrimEnd('/').Length).Trim('/'), Query = match.RequestUri.Query },
                ContentType = context.IncomingRequest.ContentType,
                Headers = headers.AllKeys.ToDictionary(k => k, k => headers[k], StringComparer.OrdinalIgnoreCase),
                Body = requestBody ?? new MemoryStream()
            };
            var response = engine.HandleRequest(request);
            context.OutgoingResponse.StatusCode = (System.Net.HttpStatusCode)(int)response.StatusCode;
            context.OutgoingResponse.ContentType = response.ContentType;
            return new MemoryStream(Encoding.UTF8.GetBytes(response.Body ?? ""));
        }
    }
}

namespace Nancy.OData
{
    public static class ODataExtensions
    {
        /// <summary>JSON only: {"value":[...]}; an Atom request is refused.</summary>
        public static Response AsOData<T>(IResponseFormatter formatter, IEnumerable<T> modelItems, HttpStatusCode code = HttpStatusCode.OK)
        {
            string accept = null;
            formatter.Context?.Request?.Headers?.TryGetValue("Accept", out accept);
            if (accept != null && accept.Contains("atom"))
                throw new NotImplementedException("Atom feeds not implemented");
            return new Response { StatusCode = code, ContentType = "application/json", Body = JsonConvert.SerializeObject(new { value = modelItems }) };
        }
    }
}
