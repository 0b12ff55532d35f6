// Stand-in for xsp4, the ASP.NET web server: Debian's mono-xsp4 does not start on this Mono
// (it needs TLS types that Mono.Security no longer has). This plain host serves one ASP.NET
// application from its folder through ASP.NET's own hosting (System.Web.Hosting) over HttpListener.
// Usage: AspNetHost ROOT [PORT]   (listens on 127.0.0.1, port 8080 unless given)
using System;
using System.IO;
using System.Net;
using System.Web;
using System.Web.Hosting;

namespace AspNetHost
{
    public class Program
    {
        public static void Main(string[] args)
        {
            string root = Path.GetFullPath(args[0]);
            int port = args.Length > 1 ? int.Parse(args[1]) : 8080;
            // ASP.NET loads the host's own type in the application's domain, from its bin folder.
            Directory.CreateDirectory(Path.Combine(root, "bin"));
            File.Copy(typeof(Program).Assembly.Location, Path.Combine(root, "bin", "AspNetHost.exe"), true);
            var host = (ListenerHost)ApplicationHost.CreateApplicationHost(typeof(ListenerHost), "/", root);
            host.Listen(port);
            Console.WriteLine("Serving " + root + " on http://127.0.0.1:" + port + "/");
            // Serves until the process is killed; xsp4 instead stops when Return is pressed unless
            // told to run nonstop.
            System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
        }
    }

    /// <summary>Lives in the application's domain and hands each request to the ASP.NET runtime.</summary>
    public class ListenerHost : MarshalByRefObject
    {
        HttpListener listener;

        public override object InitializeLifetimeService()
        {
            return null;
        }

        public void Listen(int port)
        {
            listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            listener.BeginGetContext(OnContext, null);
        }

        void OnContext(IAsyncResult result)
        {
            HttpListenerContext context = listener.EndGetContext(result);
            listener.BeginGetContext(OnContext, null);
            HttpRuntime.ProcessRequest(new ListenerWorkerRequest(context));
        }
    }

    /// <summary>
    /// Neither ReadEntityBody nor GetPreloadedEntityBody is overridden, so the base ones give
    /// ASP.NET no request body and posted data does not reach the page, unlike xsp4, which passes
    /// the body on.
    /// </summary>
    class ListenerWorkerRequest : SimpleWorkerRequest
    {
        readonly HttpListenerContext context;

        public ListenerWorkerRequest(HttpListenerContext context)
            : base(context.Request.Url.AbsolutePath.TrimStart('/'), context.Request.Url.Query.TrimStart('?'), null)
        {
            this.context = context;
        }

        public override string GetHttpVerbName() { return context.Request.HttpMethod; }

        public override string GetKnownRequestHeader(int index)
        {
            return context.Request.Headers[GetKnownRequestHeaderName(index)];
        }

        public override string GetUnknownRequestHeader(string name) { return context.Request.Headers[name]; }

        public override void SendStatus(int statusCode, string statusDescription)
        {
            context.Response.StatusCode = statusCode;
            context.Response.StatusDescription = statusDescription;
        }

        public override void SendKnownResponseHeader(int index, string value)
        {
            SendUnknownResponseHeader(GetKnownResponseHeaderName(index), value);
        }

        public override void SendUnknownResponseHeader(string name, string value)
        {
            if (name == "Content-Length")
                context.Response.ContentLength64 = long.Parse(value);
            else if (name == "Content-Type")
                context.Response.ContentType = value;
            else if (name != "Transfer-Encoding" && name != "Connection")
                context.Response.AddHeader(name, value);
        }

        public override void SendResponseFromMemory(byte[] data, int length)
        {
            context.Response.OutputStream.Write(data, 0, length);
        }

        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (var file = File.OpenRead(filename))
            {
                file.Seek(offset, SeekOrigin.Begin);
                var data = new byte[length];
                SendResponseFromMemory(data, file.Read(data, 0, data.Length));
            }
        }

        public override void EndOfRequest()
        {
            context.Response.Close();
        }
    }
}
