// Stands in for Microsoft SQL Server: a TDS listener on 127.0.0.1 that answers System.Data.SqlClient
// (as Mono 6.8 ships it) and hands each stored-procedure call to PostgreSQL as a function call with
// named arguments. Usage: SqlServerStandIn.exe [--port 14330] [--pg "Npgsql connection string"]
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
	static class Program
	{
		static void Main(string[] args)
		{
			int port = 14330;
			string pg = "Host=127.0.0.1;Port=54329;Database=videoanalysis";
			for (int i = 0; i + 1 < args.Length; i += 2)
			{
				if (args[i] == "--port") port = int.Parse(args[i + 1]);
				else if (args[i] == "--pg") pg = args[i + 1];
			}
			var listener = new TcpListener(IPAddress.Loopback, port);
			listener.Start();
			Console.WriteLine("SqlServerStandIn listening on 127.0.0.1:" + port);
			int spid = 50;
			while (true)
			{
				var session = new TdsSession(listener.AcceptTcpClient(), pg, Interlocked.Increment(ref spid));
				new Thread(session.Run) { IsBackground = true }.Start();
			}
		}
	}
}
