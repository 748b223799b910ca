// Stands in for the outside web services that the project's programs call, as one program on this machine: an
// HttpListener at http://127.0.0.1:<port>/ (8740 unless the first argument gives another) takes each service's calls
// at /<the service's host>/<path>, the addresses that the programs' appSettings give (see README), and hands them to
// that service's stand-in (the other files here). Their accounts, tables and what they keep are in the data folder
// (Data in the working folder unless the second argument gives another).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WebServicesStandIn
{
    static class Program
    {
        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8740;
            var data = new DataFolder(args.Length > 1 ? args[1] : "Data");
            var signIn = new MicrosoftSignIn(data);
            var sms = new SmsProviders(data);
            var services = new Dictionary<string, Func<Call, bool>>(StringComparer.OrdinalIgnoreCase)
            {
                ["login.microsoftonline.com"] = signIn.Handle,
                ["graph.microsoft.com"] = new MicrosoftGraph(data, signIn).Handle,
                ["api.smsglobal.com"] = sms.SmsGlobal,
                ["api.smsbroadcast.com.au"] = sms.SmsBroadcast,
                ["rest.textmagic.com"] = sms.TextMagic,
                ["api.messagemedia.com"] = sms.MessageMedia,
                ["api.clickatell.com"] = sms.Clickatell,
                ["onesignal.com"] = new OneSignal(data).Handle,
                ["maps.googleapis.com"] = new GoogleMaps(data).Handle,
                ["fileupload.storage.example"] = new StorageService(data).Handle,
                ["api.jotform.com"] = new JotForm(data).Handle,
                ["notify.bugsnag.com"] = new Bugsnag(data).Handle,
            };
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("Web services stand-in at http://127.0.0.1:{0}/<host>/..., data in {1}", port, data.Root);
            while (true)
            {
                var call = new Call(listener.GetContext());
                try
                {
                    if (!services.TryGetValue(call.Host, out var service) || !service(call))
                        call.Text(404, "No such call: " + call.Method + " /" + call.Host + call.Path);
                }
                catch (Exception ex)
                {
                    call.Text(500, ex.Message);
                }
                Console.WriteLine("{0:HH:mm:ss} {1} /{2}{3} -> {4}", DateTime.Now, call.Method, call.Host, call.Path, call.Status);
            }
        }
    }

    /// <summary>
    /// One request: the service's host (the first path segment), the rest of the path (decoded), the query, the body,
    /// and the answer.
    /// </summary>
    class Call
    {
        readonly HttpListenerContext context;
        byte[] body;

        public Call(HttpListenerContext context)
        {
            this.context = context;
            string[] raw = context.Request.RawUrl.Split(new[] { '?' }, 2);
            string[] parts = raw[0].TrimStart('/').Split(new[] { '/' }, 2);
            Host = parts[0];
            Path = "/" + (parts.Length > 1 ? Uri.UnescapeDataString(parts[1]) : "");
            Query = HttpUtility.ParseQueryString(raw.Length > 1 ? raw[1] : "");
        }

        public string Host { get; }
        public string Path { get; }
        public System.Collections.Specialized.NameValueCollection Query { get; }
        public string Method => context.Request.HttpMethod;
        public int Status { get; private set; }
        public string Header(string name) => context.Request.Headers[name] ?? "";
        public string ContentType => context.Request.ContentType ?? "";
        /// <summary>The address this request came to, up to and with the host segment (for links back).</summary>
        public string Base => "http://" + context.Request.Url.Authority + "/" + Host;

        public byte[] Body
        {
            get
            {
                if (body == null)
                    using (var memory = new MemoryStream())
                    {
                        context.Request.InputStream.CopyTo(memory);
                        body = memory.ToArray();
                    }
                return body;
            }
        }

        public string BodyText => Encoding.UTF8.GetString(Body);
        public System.Collections.Specialized.NameValueCollection Form => HttpUtility.ParseQueryString(BodyText);
        public JObject BodyJson => BodyText.Trim().Length == 0 ? new JObject() : JObject.Parse(BodyText);

        public void Reply(int status, byte[] content, string contentType, string location = null)
        {
            Status = status;
            context.Response.StatusCode = status;
            context.Response.ContentType = contentType;
            if (location != null) context.Response.Headers["Location"] = location;
            context.Response.ContentLength64 = content.Length;
            context.Response.OutputStream.Write(content, 0, content.Length);
            context.Response.Close();
        }

        public void Text(int status, string text, string contentType = "text/plain; charset=utf-8") => Reply(status, Encoding.UTF8.GetBytes(text), contentType);

        public void Json(int status, object value, string location = null) =>
            Reply(status, Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(value, Formatting.Indented)), "application/json; charset=utf-8", location);
    }

    /// <summary>
    /// The data folder: tables as tab-separated lines (# starts a comment), logs that lines are appended to, folders.
    /// </summary>
    class DataFolder
    {
        public DataFolder(string root)
        {
            Root = System.IO.Path.GetFullPath(root);
        }

        public string Root { get; }

        public string PathOf(string name) => System.IO.Path.Combine(Root, name.Replace('/', System.IO.Path.DirectorySeparatorChar));

        public List<string[]> Rows(string table)
        {
            string file = PathOf(table);
            if (!File.Exists(file)) return new List<string[]>();
            return File.ReadAllLines(file).Where(l => l.Trim().Length > 0 && !l.StartsWith("#")).Select(l => l.Split('\t')).ToList();
        }

        public void Append(string log, params object[] fields)
        {
            string file = PathOf(log);
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(file));
            File.AppendAllText(file, string.Join("\t", fields.Select(f => Convert.ToString(f).Replace("\r", "").Replace("\n", "\\n"))) + Environment.NewLine);
        }

        public string Folder(string name)
        {
            string folder = PathOf(name);
            Directory.CreateDirectory(folder);
            return folder;
        }
    }
}
