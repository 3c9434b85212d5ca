/*
 * Holds one HTTP content together with its optional form field name and file name, for multipart
 * bodies built by HttpService.SendAsync.
 */
using System.Net.Http;

namespace AlneBex.Core.Client.Http
{
    public class IXTEVEXContent : IOTXContent
    {
        public HttpContent Content
        {
            get;
            set;
        }

        public string Name
        {
            get;
            set;
        }

        public string FileName
        {
            get;
            set;
        }
    }
}
