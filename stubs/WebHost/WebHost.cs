// Stand-in for the web server (IIS) that runs the web console (009), which Debian's xsp4 can't do under this
// Mono. System.Web's ApplicationHost makes the site's application domain (the site's pages, its web.config and
// its bin/ folder, into which this program copies itself), and an HttpListener on 127.0.0.1 hands each request
// to HttpRuntime there, headers, cookies and posted forms included. Pages compile at run time in their
// language, as under IIS. When System.Web unloads the site's domain (web.config or bin/ changed), the site
// starts again.
//
//     WebHost.exe <site folder>       (the port is the appSetting "Port" of WebHost.exe.config)
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace WebHost
{
    public class WebHost : MarshalByRefObject
    {
        HttpListener listener;

        public static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("Usage: WebHost <site folder>");
                return 1;
            }
            int port = int.Parse(ConfigurationManager.AppSettings["Port"]);
            WebHost host = Start(args[0], port);
            Console.WriteLine("Serving " + Path.GetFullPath(args[0]) + " at http://127.0.0.1:" + port + "/ (Ctrl+C ends).");
            // System.Web unloads the site's domain when web.config or bin/ changes; the site then starts again.
            while (true)
            {
                Thread.Sleep(1000);
                try { host.Alive(); }
                catch (AppDomainUnloadedException)
                {
                    host = Start(args[0], port);
                    Console.WriteLine("The site restarted.");
                }
            }
        }

        /// <summary>Makes the site's application domain and listens on the port; returns the host there.</summary>
        public static WebHost Start(string siteFolder, int port)
        {
            string site = Path.GetFullPath(siteFolder);
            string self = typeof(WebHost).Assembly.Location;
            string copy = Path.Combine(site, "bin", Path.GetFileName(self));
            if (!File.Exists(copy) || File.GetLastWriteTimeUtc(copy) != File.GetLastWriteTimeUtc(self))
                File.Copy(self, copy, true);
            var host = (WebHost)ApplicationHost.CreateApplicationHost(typeof(WebHost), "/", site);
            host.Listen(port);
            return host;
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        public void Alive() { }

        void Listen(int port)
        {
            listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            AppDomain.CurrentDomain.DomainUnload += (sender, e) => listener.Close();
            new Thread(() =>
            {
                while (listener.IsListening)
                {
                    HttpListenerContext context;
                    try { context = listener.GetContext(); }
                    catch (Exception) { return; }
                    ThreadPool.QueueUserWorkItem(_ => HttpRuntime.ProcessRequest(new ListenerWorkerRequest(context)));
                }
            }) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            listener.Close();
        }
    }

    /// <summary>One request of the listener, as System.Web reads it and answers it.</summary>
    class ListenerWorkerRequest : SimpleWorkerRequest
    {
        readonly HttpListenerContext context;

        public ListenerWorkerRequest(HttpListenerContext context)
            : base(context.Request.Url.AbsolutePath.TrimStart('/'), context.Request.Url.Query.TrimStart('?'), TextWriter.Null)
        {
            this.context = context;
        }

        public override string GetHttpVerbName() { return context.Request.HttpMethod; }
        // HTTP/1.0 to System.Web, so that it leaves chunking a response to the listener.
        public override string GetHttpVersion() { return "HTTP/1.0"; }
        public override string GetRawUrl() { return context.Request.RawUrl; }
        public override string GetUriPath() { return context.Request.Url.AbsolutePath; }
        public override string GetFilePath() { return context.Request.Url.AbsolutePath; }
        public override string GetPathInfo() { return ""; }
        public override string GetFilePathTranslated() { return Path.Combine(GetAppPathTranslated(), GetFilePath().TrimStart('/')); }
        public override string GetRemoteAddress() { return context.Request.RemoteEndPoint.Address.ToString(); }
        public override int GetRemotePort() { return context.Request.RemoteEndPoint.Port; }
        public override string GetLocalAddress() { return context.Request.LocalEndPoint.Address.ToString(); }
        public override int GetLocalPort() { return context.Request.LocalEndPoint.Port; }
        public override string GetServerName() { return context.Request.Url.Host; }

        public override string GetKnownRequestHeader(int index)
        {
            return context.Request.Headers[GetKnownRequestHeaderName(index)];
        }

        public override string GetUnknownRequestHeader(string name)
        {
            return context.Request.Headers[name];
        }

        public override string[][] GetUnknownRequestHeaders()
        {
            var headers = new List<string[]>();
            foreach (string name in context.Request.Headers.AllKeys)
                if (GetKnownRequestHeaderIndex(name) < 0) headers.Add(new[] { name, context.Request.Headers[name] });
            return headers.ToArray();
        }

        public override byte[] GetPreloadedEntityBody() { return null; }
        public override bool IsEntireEntityBodyIsPreloaded() { return false; }

        public override int ReadEntityBody(byte[] buffer, int size)
        {
            return context.Request.InputStream.Read(buffer, 0, size);
        }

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
            switch (name.ToLowerInvariant())
            {
                case "content-length": context.Response.ContentLength64 = long.Parse(value); break;
                case "content-type": context.Response.ContentType = value; break;
                case "transfer-encoding": case "connection": case "keep-alive": break;
                default: context.Response.Headers.Add(name, value); break;
            }
        }

        public override void SendResponseFromMemory(byte[] data, int length)
        {
            if (length > 0) context.Response.OutputStream.Write(data, 0, length);
        }

        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (var file = File.OpenRead(filename))
            {
                var data = new byte[length < 0 ? file.Length - offset : length];
                file.Seek(offset, SeekOrigin.Begin);
                SendResponseFromMemory(data, file.Read(data, 0, data.Length));
            }
        }

        public override void SendResponseFromFile(IntPtr handle, long offset, long length)
        {
            throw new NotSupportedException();
        }

        public override void FlushResponse(bool finalFlush)
        {
            context.Response.OutputStream.Flush();
        }

        public override void EndOfRequest()
        {
            context.Response.Close();
        }
    }
}
