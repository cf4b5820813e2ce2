// Stand-in for the web server that the suite's downloads come from: an HTTP server on 127.0.0.1
// that serves the files of one folder (GET, with "Range: bytes=N-" for resumed downloads).
// Run alone: WebServer.exe <folder> [port]
using System;
using System.IO;
using System.Net;
using System.Threading;

namespace WebServer
{
    public class FileServer : IDisposable
    {
        private readonly HttpListener mListener = new HttpListener();
        private readonly string mFolder;

        public FileServer(string folder, int port)
        {
            mFolder = folder;
            Url = "http://127.0.0.1:" + port + "/";
            mListener.Prefixes.Add(Url);
        }

        public string Url { get; private set; }

        public void Start()
        {
            mListener.Start();
            new Thread(Listen) { IsBackground = true }.Start();
        }

        private void Listen()
        {
            while (mListener.IsListening)
            {
                HttpListenerContext context;
                try { context = mListener.GetContext(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(delegate { Serve(context); });
            }
        }

        private void Serve(HttpListenerContext context)
        {
            HttpListenerResponse response = context.Response;
            string file = Path.Combine(mFolder, Uri.UnescapeDataString(context.Request.Url.AbsolutePath.TrimStart('/')));
            try
            {
                if (!File.Exists(file))
                {
                    response.StatusCode = 404;
                    return;
                }
                using (FileStream input = File.OpenRead(file))
                {
                    string range = context.Request.Headers["Range"];
                    if (range != null && range.StartsWith("bytes="))
                    {
                        input.Position = long.Parse(range.Substring(6).Split('-')[0]);
                        if (input.Position >= input.Length)
                        {
                            response.StatusCode = 416;
                            response.AddHeader("Content-Range", "bytes */" + input.Length);
                            return;
                        }
                        response.StatusCode = 206;
                        response.AddHeader("Content-Range", "bytes " + input.Position + "-" + (input.Length - 1) + "/" + input.Length);
                    }
                    response.ContentType = "application/octet-stream";
                    response.ContentLength64 = input.Length - input.Position;
                    input.CopyTo(response.OutputStream);
                }
            }
            catch (Exception)
            {
                // The client went away (a paused download).
            }
            finally
            {
                try { response.Close(); } catch (Exception) { }
            }
        }

        public void Dispose()
        {
            mListener.Close();
        }

        public static void Main(string[] args)
        {
            using (FileServer server = new FileServer(args[0], args.Length > 1 ? int.Parse(args[1]) : 8080))
            {
                server.Start();
                Console.WriteLine("Serving " + args[0] + " at " + server.Url + " (Enter stops)");
                Console.ReadLine();
            }
        }
    }
}
