// Stand-in for the cloud MediaOrganizerService host: starts the service of MediaOrganizerService.cs.
using System;
using System.Threading;
using JalnoTra;

namespace MediaOrganizerServiceStandIn
{
    static class Program
    {
        /// <summary>
        /// Arguments (all optional): the address, the JalnoTra database's connection string and the
        /// comma-separated media base URLs. Serves until the process is stopped.
        /// </summary>
        static void Main(string[] args)
        {
            string address = args.Length > 0 ? args[0] : "net.tcp://127.0.0.1:8735/MediaOrganizerService.svc";
            new MediaPlayListManager().ConnectionString = args.Length > 1 ? args[1] : "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1";
            MediaOrganizerService.MediaBaseURLCollection = args.Length > 2 ? args[2] : "http://127.0.0.1:8089/cloud/media/";
            MediaOrganizerService.Open(address);
            Console.WriteLine("MediaOrganizerService stand-in at " + address);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
