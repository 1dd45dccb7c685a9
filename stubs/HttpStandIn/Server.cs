// Stands in for the web servers that the programs read over HTTP (the GSIS XML feed, the software-update version
// XML, the current-week XML, the cloud store, the CalmeTiaAnywhere REST API): one small HTTP server on 127.0.0.1
// that answers GET requests from a data folder. A request whose path starts with a handler's prefix goes to that
// handler first; a handler is a static method of this partial class, marked [PathPrefix("...")], in a file of
// its own (see Cloud.cs). What no handler answers is served as the file at the path under the data folder.
// Usage: mono HttpStandIn.exe [port (8089)] [data folder (./data)]
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading;

namespace HttpStandIn
{
    /// <summary>Marks a handler: bool Name(HttpListenerContext context, string path), path without the leading '/', unescaped.
    /// It returns false to leave the request to the next handler or the file.</summary>
    [AttributeUsage(AttributeTargets.Method)]
    class PathPrefixAttribute : Attribute
    {
        public string Prefix { get; }
        public PathPrefixAttribute(string prefix) { Prefix = prefix; }
    }

    static partial class Server
    {
        internal static string DataFolder;

        private static readonly List<KeyValuePair<string, Func<HttpListenerContext, string, bool>>> Handlers =
            typeof(Server).GetMethods(BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public)
                .SelectMany(m => m.GetCustomAttributes<PathPrefixAttribute>().Select(a => new KeyValuePair<string, Func<HttpListenerContext, string, bool>>(
                    a.Prefix, (Func<HttpListenerContext, string, bool>)Delegate.CreateDelegate(typeof(Func<HttpListenerContext, string, bool>), m))))
                .OrderByDescending(h => h.Key.Length).ToList();

        static void Main(string[] args)
        {
            var port = args.Length > 0 ? int.Parse(args[0]) : 8089;
            DataFolder = Path.GetFullPath(args.Length > 1 ? args[1] : "data");
            var listener = new HttpListener();
            listener.Prefixes.Add($"http://127.0.0.1:{port}/");
            listener.Start();
            Console.WriteLine($"HttpStandIn: http://127.0.0.1:{port}/ serving {DataFolder}");
            while (true)
            {
                var context = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Handle(context));
            }
        }

        private static void Handle(HttpListenerContext context)
        {
            try
            {
                var path = Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart('/');
                if (path.Split('/').Contains(".."))
                    Reply(context, 400, "text/plain", "Bad path");
                else if (!Handlers.Any(h => path.StartsWith(h.Key, StringComparison.OrdinalIgnoreCase) && h.Value(context, path)))
                    ServeFile(context, path);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine($"HttpStandIn: {context.Request.Url}: {ex}");
                try { Reply(context, 500, "text/plain", ex.Message); } catch (Exception) { }
            }
        }

        internal static string LocalPath(string path)
        {
            return Path.Combine(DataFolder, path.Replace('/', Path.DirectorySeparatorChar));
        }

        private static void ServeFile(HttpListenerContext context, string path)
        {
            var file = LocalPath(path);
            if (!File.Exists(file))
            {
                Reply(context, 404, "text/plain", "Not found: " + path);
                return;
            }
            var ext = Path.GetExtension(file).ToLowerInvariant();
            Reply(context, 200, ext == ".xml" ? "application/xml" : ext == ".json" ? "application/json" : ext == ".mp4" ? "video/mp4" : "application/octet-stream",
                  File.ReadAllBytes(file));
        }

        internal static void Reply(HttpListenerContext context, int status, string contentType, string body)
        {
            Reply(context, status, contentType + "; charset=utf-8", Encoding.UTF8.GetBytes(body));
        }

        internal static void Reply(HttpListenerContext context, int status, string contentType, byte[] body)
        {
            var response = context.Response;
            response.StatusCode = status;
            response.ContentType = contentType;
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
            response.Close();
        }
    }
}
