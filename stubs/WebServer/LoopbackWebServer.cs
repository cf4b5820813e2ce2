// Stand-in for the web servers the suite reaches over HTTP: serves the files of a local folder
// on 127.0.0.1 (GET and HEAD; 404 for a missing file).
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace WebServer
{
    public sealed class LoopbackWebServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly string root;

        /// <summary>Address of the server, ending in "/", such as http://127.0.0.1:40123/.</summary>
        public string Url { get; }

        public LoopbackWebServer(string root)
        {
            this.root = root;
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(Url);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                using (var response = context.Response)
                {
                    string file = Path.Combine(root, Uri.UnescapeDataString(context.Request.Url.AbsolutePath.TrimStart('/')));
                    if (!File.Exists(file)) { response.StatusCode = 404; continue; }
                    byte[] data = File.ReadAllBytes(file);
                    response.ContentLength64 = data.Length;
                    try
                    {
                        if (context.Request.HttpMethod != "HEAD") response.OutputStream.Write(data, 0, data.Length);
                    }
                    catch (Exception) { } // the client went away
                }
            }
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
