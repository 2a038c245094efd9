// STAND-IN: a small replacement of SQL Server for this project's SqlClient code (001 CVisionConnectDB,
// 003 clsDBInterface, 009 CConnectDB); there is no SQL Server on these machines. It listens on
// 127.0.0.1, speaks the part of TDS that Mono's System.Data.SqlClient uses (Tds.cs) and hands every
// statement to SQLite (Engine.cs): one database file per catalog in a data folder, created from the
// schema scripts that ship with the parts.
// Usage: SqlServer.exe [--port N] [--data FOLDER] [Catalog=script.sql ...]
//   --port  port to listen on (default 1433; 0 takes a free one); --data  folder of the catalogs
//   (default ./sqldata). Each Catalog=script names a T-SQL script (batches split on GO) that is run
//   when that catalog's file is first created; a catalog may have several. The first line printed is "Listening on 127.0.0.1:PORT".
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = 1433;
            string data = "sqldata";
            var scripts = new System.Collections.Generic.List<string[]>();
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--port") port = int.Parse(args[++i]);
                else if (args[i] == "--data") data = args[++i];
                else if (args[i].Contains("=")) scripts.Add(args[i].Split(new[] { '=' }, 2));
                else { Console.Error.WriteLine("usage: SqlServer.exe [--port N] [--data FOLDER] [Catalog=script.sql ...]"); return 2; }
            }
            var engine = new Engine(data);
            foreach (var catalog in scripts.GroupBy(s => s[0], StringComparer.OrdinalIgnoreCase)) engine.CreateCatalog(catalog.Key, catalog.Select(s => s[1]));
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("Listening on 127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                new Thread(() =>
                {
                    try { new TdsSession(client, engine).Run(); }
                    catch (Exception e) { Console.Error.WriteLine(e); }
                    finally { client.Close(); }
                }) { IsBackground = true }.Start();
            }
        }
    }
}
