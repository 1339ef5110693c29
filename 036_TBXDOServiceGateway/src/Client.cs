using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;

namespace TBXDOServiceGateway
{
    /// <summary>
    /// Client of the report server's XML gateway: posts an &lt;xdoservice&gt; request to the server
    /// endpoint and reads the named values of the reply. It also carries the web proxy and the
    /// Windows-authentication choice made at login for the SOAP calls.
    /// </summary>
    public class Client
    {
        private WebProxy _proxy;
        private bool _ntlm = false;

        public void setProxy(WebProxy proxy)
        {
            _proxy = proxy;
        }

        public WebProxy getProxy()
        {
            return _proxy;
        }

        public void setNTLM()
        {
            _ntlm = true;
        }

        public bool isNTML()
        {
            return _ntlm;
        }

        /// <summary>
        /// Posts the request XML to location and returns the reply text. Network and HTTP errors
        /// reach the caller.
        /// </summary>
        public string replyToXML(string location, string requestXml)
        {
            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(location);
            req.Method = "POST";
            req.ContentType = "text/xml; charset=UTF-8";
            if (_proxy != null)
            {
                req.Proxy = _proxy;
            }
            if (_ntlm)
            {
                req.Credentials = CredentialCache.DefaultCredentials;
            }
            byte[] body = Encoding.UTF8.GetBytes(requestXml);
            req.ContentLength = body.Length;
            using (Stream s = req.GetRequestStream())
            {
                s.Write(body, 0, body.Length);
            }
            using (WebResponse resp = req.GetResponse())
            using (StreamReader r = new StreamReader(resp.GetResponseStream(), Encoding.UTF8))
            {
                return r.ReadToEnd();
            }
        }

        /// <summary>
        /// The named values of a gateway reply, e.g.
        /// &lt;xdoservice&gt;&lt;output name='return' value='...'/&gt;&lt;/xdoservice&gt;: each element with a
        /// name attribute gives name -> its value attribute, or its text when it has none.
        /// </summary>
        public Dictionary<string, string> getOutput(string replyXml)
        {
            Dictionary<string, string> output = new Dictionary<string, string>();
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(replyXml);
            foreach (XmlElement e in doc.DocumentElement.SelectNodes("//*[@name]"))
            {
                output[e.GetAttribute("name")] = e.HasAttribute("value") ? e.GetAttribute("value") : e.InnerText;
            }
            return output;
        }
    }
}
