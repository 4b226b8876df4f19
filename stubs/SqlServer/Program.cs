// SQL Server stand-in: accepts TDS clients (the framework's System.Data.SqlClient) on 127.0.0.1 at
// the port set in App.config and gives each connection to a TdsSession, which runs the work on
// PostgreSQL.
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
	static class Program
	{
		static void Main()
		{
			int port = int.Parse(ConfigurationManager.AppSettings["Port"]);
			string postgres = ConfigurationManager.ConnectionStrings["PostgreSQL"].ConnectionString;
			TcpListener listener = new TcpListener(IPAddress.Loopback, port);
			listener.Start();
			Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + port);
			while (true)
			{
				TdsSession session = new TdsSession(listener.AcceptTcpClient(), postgres);
				new Thread(session.Run) { IsBackground = true }.Start();
			}
		}
	}
}
