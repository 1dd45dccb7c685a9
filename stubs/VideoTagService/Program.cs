// Stand-in for the VideoTag web service: starts the service of VideoTagService.cs.
using System;
using System.Threading;

namespace VideoTagServiceStandIn
{
    static class Program
    {
        /// <summary>
        /// Serves net.tcp://127.0.0.1:8734/VideoTagService (or the address given as the first
        /// argument) until the process is stopped.
        /// </summary>
        static void Main(string[] args)
        {
            string address = args.Length > 0 ? args[0] : "net.tcp://127.0.0.1:8734/VideoTagService";
            VideoTagService.Open(address);
            Console.WriteLine("VideoTag service stand-in at " + address);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
