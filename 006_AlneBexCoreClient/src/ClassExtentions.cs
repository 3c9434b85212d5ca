using AlneBex.Core.Client.Http;
using System.Net.Http;

namespace AlneBex.Core.Client
{
    public static class ClassExtentions
    {
        public static IXTEVEXContent ToMultipart(this HttpContent Content, string Name = "", string FileName = "")
        {
            return new IXTEVEXContent()
            {
                Content = Content,
                Name = Name,
                FileName = FileName
            };
        }
    }
}
