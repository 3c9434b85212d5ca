// Part of the IIS stand-in: Mono answers a page method marked ScriptMethod(ResponseFormat:=Xml) with JSON {"d":…} under
// text/xml, where IIS writes the string the method returns, the XML itself, which the pages' script reads as XML.
// Registered in web.config (httpModules), this writes such an answer as IIS does.
using System.Collections.Generic;
using System.IO;
using System.Web;
using System.Web.Script.Serialization;

public class XmlPageMethods : IHttpModule
{
    public void Init(HttpApplication app)
    {
        app.BeginRequest += (s, e) =>
        {
            var request = app.Context.Request;
            if (request.PathInfo.Length > 0 && (request.ContentType ?? "").StartsWith("application/json"))
                app.Context.Response.Filter = new Unwrap(app.Context.Response);
        };
    }

    public void Dispose() { }

    class Unwrap : MemoryStream
    {
        readonly HttpResponse response;
        readonly Stream next;
        public Unwrap(HttpResponse response) { this.response = response; next = response.Filter; }

        public override void Flush()
        {
            byte[] data = ToArray();
            SetLength(0);
            if (response.ContentType.StartsWith("text/xml") && response.StatusCode == 200)
            {
                var answer = new JavaScriptSerializer { MaxJsonLength = int.MaxValue }.DeserializeObject(response.ContentEncoding.GetString(data)) as Dictionary<string, object>;
                if (answer != null && answer.Count == 1 && answer.ContainsKey("d") && answer["d"] is string)
                    data = response.ContentEncoding.GetBytes((string)answer["d"]);
            }
            if (data.Length > 0) next.Write(data, 0, data.Length);
            next.Flush();
        }

        public override void Close() { if (Length > 0) Flush(); next.Close(); base.Close(); }
    }
}
