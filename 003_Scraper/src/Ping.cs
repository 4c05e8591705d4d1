using System;
using System.Linq;
using System.Net;
using System.Xml.Linq;

namespace Scraper
{
    public static class Ping
    {
        /// <summary>
        /// Tells an XML-RPC ping server (weblogUpdates.ping) that the page at url, named name, has changed.
        /// Throws on an HTTP error, a fault, or an answer whose flerror is true.
        /// </summary>
        public static void Send(string server, string name, string url)
        {
            var call = new XElement("methodCall",
                new XElement("methodName", "weblogUpdates.ping"),
                new XElement("params", new[] { name, url }.Select(value =>
                    new XElement("param", new XElement("value", new XElement("string", value))))));

            string answer;
            using (var client = new WebClient())
            {
                client.Headers[HttpRequestHeader.ContentType] = "text/xml";
                answer = client.UploadString(server, "<?xml version=\"1.0\"?>" + call);
            }

            var reply = XDocument.Parse(answer);
            var members = reply.Descendants("member").ToDictionary(m => (string)m.Element("name"), m => m.Element("value").Value.Trim());
            var fault = reply.Descendants("fault").Any();
            string flerror, message;
            members.TryGetValue(fault ? "faultString" : "message", out message);
            if (fault || (members.TryGetValue("flerror", out flerror) && (flerror == "1" || flerror == "true")))
                throw new WebException("Ping refused by " + server + ": " + message);
        }
    }
}
