using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using System.Web;

namespace TALVINORGoogle.Tests
{
    /// <summary>
    /// Plays the server's gsync.exe on 127.0.0.1: answers retrievecontacts and retrieveevents with
    /// the test's JSON, anything else with OK, and keeps each request's query and form values.
    /// </summary>
    sealed class Gsync : IDisposable
    {
        readonly HttpListener listener = new HttpListener();
        readonly List<NameValueCollection> calls = new List<NameValueCollection>();
        public string ContactsJson = "[]";
        public string EventsJson = "{\"update\":[]}";
        public readonly string BaseUrl;

        public Gsync()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            BaseUrl = "http://127.0.0.1:" + ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            listener.Prefixes.Add(BaseUrl + "/");
            listener.Start();
            Task.Run(() => Serve());
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch { return; }
                NameValueCollection values = HttpUtility.ParseQueryString(context.Request.Url.Query);
                using (var reader = new StreamReader(context.Request.InputStream))
                    values.Add(HttpUtility.ParseQueryString(reader.ReadToEnd()));
                lock (calls) calls.Add(values);
                string action = values["action"];
                byte[] body = Encoding.UTF8.GetBytes(action == "retrievecontacts" ? ContactsJson : action == "retrieveevents" ? EventsJson : "OK");
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        /// <summary>The one request received for this action.</summary>
        public NameValueCollection Call(string action)
        {
            lock (calls) return calls.Single(c => c["action"] == action);
        }

        public bool Received(string action)
        {
            lock (calls) return calls.Any(c => c["action"] == action);
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
