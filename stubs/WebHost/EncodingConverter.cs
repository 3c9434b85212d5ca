// Part of the IIS stand-in: Mono's Encoding has a Preamble property (a ReadOnlySpan<byte>) that .NET Framework's lacks and
// that ASP.NET's JavaScriptSerializer can't read, so a page method answering an object that holds an Encoding (a MailMessage)
// failed. Registered in web.config (jsonSerialization converters), this writes the Encoding's other properties, as .NET Framework does.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web.Script.Serialization;

public class EncodingConverter : JavaScriptConverter
{
    public override IEnumerable<Type> SupportedTypes => new[] { typeof(Encoding) };

    public override IDictionary<string, object> Serialize(object obj, JavaScriptSerializer serializer) =>
        obj.GetType().GetProperties().Where(p => p.Name != "Preamble" && p.GetIndexParameters().Length == 0).ToDictionary(p => p.Name, p => p.GetValue(obj));

    public override object Deserialize(IDictionary<string, object> dictionary, Type type, JavaScriptSerializer serializer) => throw new NotSupportedException();
}
